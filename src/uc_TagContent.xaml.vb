' A WPF user control that acts as a Word task pane for marking document content with content
' controls tagged "Evrinix". Initialize binds the pane to the running Word application and
' subscribes to the active document's SelectionChange. It then fills two lists: action titles read
' from an Excel workbook and the tagged controls found in the document. Each selection change
' fills the Tag ID box, shows where the selection is, and raises PropertyChanged for the
' visibility properties that the XAML binds to; the control is its own DataContext. The button
' handlers create, rename or delete content controls and then queue a rebuild of the tag list on
' the Dispatcher.
Imports System.Collections.ObjectModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Data
Imports Evrinix_Core
Imports DralaLor.Public_Methods
Imports Microsoft.Office.Interop

Partial Public Class uc_TagContent
    Implements System.ComponentModel.INotifyPropertyChanged

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    'UI Thickness Properties
    Public ReadOnly Property uc_ActualWidthDoubled As Double
        Get
            ' Example: a control 300 wide gives 300 * 2 - 60 = 540.
            Return (Me.ActualWidth * 2) - 60
        End Get
    End Property
    Public ReadOnly Property Half_ActualHeight As Double
        Get
            Return Me.ActualHeight / 2
        End Get
    End Property
    Public ReadOnly Property Half_ActualWidth As Double
        Get
            Return Me.ActualWidth / 2
        End Get
    End Property
    ''' <summary>
    ''' The half-size properties compute their values on demand and cannot notify on their own, so
    ''' this handler re-announces them. The doubled width is raised only when the width itself
    ''' changed, because it does not depend on height.
    ''' </summary>
    Private Sub uc_TagContent_SizeChanged(sender As Object, e As SizeChangedEventArgs) Handles Me.SizeChanged
        'Specify PropertyNames for changes needed to UI (UI's layout updated as the Window is resized)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("Half_ActualWidth"))
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("Half_ActualHeight"))
        If e.WidthChanged Then RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("uc_ActualWidthDoubled"))
    End Sub

    ''' <summary>
    ''' Field initializers run in declaration order, so each collection must be declared above the
    ''' view that wraps it; the view would otherwise receive Nothing.
    ''' </summary>
    Public Property lstActions As New ObservableCollection(Of Evrinix_Core.Action)
    Public Property viewActions As New ListCollectionView(lstActions)

    Public Property lstTags As New ObservableCollection(Of Word.ContentControl)
    Public Property viewTags As New ListCollectionView(lstTags)


    ''' <summary>
    ''' Stays Nothing until Initialize runs, so every member that touches App must wait for
    ''' Initialize or check it first, as IsDocumentLoaded does.
    ''' </summary>
    Private Property App As Word.Application
    ' The document whose SelectionChange the pane handles, so that Retarget can unsubscribe from it.
    Private TargetDocument As Microsoft.Office.Tools.Word.Document

    ''' <summary>
    ''' False before Initialize has set App, or when Word has no active document; the
    ''' selection-based properties below rely on this guard before reading App.Selection.
    ''' </summary>
    Private ReadOnly Property IsDocumentLoaded As Boolean

        Get
            If IsNothing(App) OrElse IsNothing(App.ActiveDocument) Then Return False
            Return True
        End Get

    End Property
    ''' <summary>
    ''' True only when the selection's immediate parent content control is a repeating section.
    ''' </summary>
    Private ReadOnly Property RepeatingSectionTag_IsSelected As Boolean
        Get

            If Not IsDocumentLoaded Then Return False

            Return App.Selection.ParentContentControl IsNot Nothing AndAlso
                    App.Selection.ParentContentControl.Type = Word.WdContentControlType.wdContentControlRepeatingSection

        End Get
    End Property
    ''' <summary>
    ''' Despite the name, this is true inside any content control whose selection parent is not a
    ''' repeating section, so the two selection states never hold at once.
    ''' </summary>
    Private ReadOnly Property RichTextTag_IsSelected As Boolean
        Get

            If Not IsDocumentLoaded Then Return False

            Return App.Selection.Information(Word.WdInformation.wdInContentControl) AndAlso Not RepeatingSectionTag_IsSelected

        End Get
    End Property
    ''' <summary>
    ''' The four visibility properties below are computed from Word's live selection, which WPF
    ''' cannot observe; RefreshBindingProperties must raise them after anything that changes the
    ''' selection or its controls.
    ''' </summary>
    Public ReadOnly Property VisibileWhen_RichTextTag_IsSelected As Visibility
        Get

            If RichTextTag_IsSelected Then Return Visibility.Visible
            Return Visibility.Collapsed

        End Get
    End Property
    Public ReadOnly Property VisibileWhen_NoRichTextTag_IsSelected As Visibility
        Get

            If Not RichTextTag_IsSelected Then Return Visibility.Visible
            Return Visibility.Collapsed

        End Get
    End Property
    Public ReadOnly Property VisibileWhen_RepeatingSectionTag_IsSelected As Visibility
        Get

            If RepeatingSectionTag_IsSelected Then Return Visibility.Visible
            Return Visibility.Collapsed

        End Get
    End Property
    Public ReadOnly Property VisibileWhen_NoRepeatingSectionTag_IsSelected As Visibility
        Get

            If Not RepeatingSectionTag_IsSelected Then Return Visibility.Visible
            Return Visibility.Collapsed

        End Get
    End Property

    ''' <summary>
    ''' App is not set here, so the control is usable only after a later call to Initialize.
    ''' </summary>
    Public Sub New()

        InitializeComponent()
        ' Makes the bindings in the XAML resolve against this control's own properties and
        ' collections.
        DataContext = Me

        AddHandler lbTags.MouseDoubleClick, AddressOf lbTags_MouseDoubleClick

    End Sub

    ''' <summary>
    ''' Requires an active document: it wraps ActiveDocument in a VSTO document object, whose
    ''' SelectionChange event the interop document does not expose. Each call adds another handler,
    ''' so the previous one must be removed first, as btn_Retarget_Click does.
    ''' </summary>
    Public Sub Initialize()

        App = Globals.ThisAddIn.Application

        'Apply Events
        TargetDocument = Globals.Factory.GetVstoObject(Globals.ThisAddIn.Application.ActiveDocument)
        AddHandler TargetDocument.SelectionChange, AddressOf DocumentSelectionChanged

        'UserControl Updates
        CurateRegisteredActions()
        UpdateListOfTags()

    End Sub
    ''' <summary>
    ''' Runs the compatibility check first, because converting the document can change its controls;
    ''' it then rebuilds the list from scratch rather than merging, so renamed or deleted controls
    ''' disappear. The guide is shown whenever at least one tag exists and unloaded when none do.
    ''' </summary>
    Private Sub UpdateListOfTags()

        CheckCompatibility()
        lstTags.Clear()
        ' The list holds only top-level, non-repeating Evrinix controls. Tags nested inside another
        ' control, such as a repeating section, are left out.
        For Each CC In App.ActiveDocument.SelectContentControlsByTag("Evrinix").OfType(Of Word.ContentControl).Where(Function(X) X.Type <> Word.WdContentControlType.wdContentControlRepeatingSection And X.ParentContentControl Is Nothing).ToList
            ' Controls that have neither a title nor a tag are skipped.
            If CC.Title Is Nothing AndAlso CC.Tag Is Nothing Then Continue For
            lstTags.Add(CC)
        Next

        If lstTags.Count >= 1 Then
            _WPF_Methods.DynamicGuide_Load(Me,
                              "Done Tagging?", "Time to define Actions.  Return to Evrinix and click Actions inside the Evrinix Ribbon.", "Tags Detected: " & lstTags.Count, "/Evrinix-Core;component/Resources/Ribbon Config - Actions.png",
                              Nothing, New uc_DynamicGuide.DynamicButton("Save and Close", AddressOf SaveAndClose),
                              New uc_DynamicGuide.DynamicButton("Open Actions Dialog (Excel)", AddressOf ReturnToEvrinix), Nothing, Nothing)
        Else
            _WPF_Methods.DynamicGuide_Unload(Me)
        End If

    End Sub
    ''' <summary>
    ''' Reading stops at the first empty cell in column A. Example: A1 "Send", A2 "Print", A3 empty
    ''' gives two actions, and anything below A3 is ignored.
    ''' </summary>
    Private Sub CurateRegisteredActions()

        ' The actions registered in the Evrinix workbook: one title a row in column A of its
        ' worksheet "Actions". Word opened on its own has no workbook, so none are listed.
        lstActions.Clear()
        Dim wbEvrinix As Excel.Workbook = Globals.ThisAddIn.wbEvrinix
        If wbEvrinix Is Nothing Then Exit Sub
        Dim wsActions = wbEvrinix.Worksheets("Actions")
        Dim Row As Integer = 1
        Do Until String.IsNullOrEmpty(wsActions.Cells(Row, 1).Value)
            lstActions.Add(New Evrinix_Core.Action(wsActions.Cells(Row, 1).Value))
            Row += 1
        Loop

    End Sub
    ''' <summary>
    ''' Added by hand in New rather than with Handles.
    ''' </summary>
    Private Sub lbTags_MouseDoubleClick(sender As Object, e As Input.MouseButtonEventArgs)

        ' Selects the double-clicked tag in the document.
        If lbTags.SelectedItem Is Nothing Then Exit Sub
        CType(lbTags.SelectedItem, Word.ContentControl).Range.Select()

    End Sub
    ''' <summary>
    ''' Inside a content control, its title becomes the suggested ID and the list selection follows
    ''' it. Outside one, selected text of at least three characters is suggested after trimming. The
    ''' length is checked before trimming, so " ab " (4 characters) is accepted as "ab", while "ab"
    ''' clears the box.
    ''' </summary>
    Private Sub DocumentSelectionChanged(sender As Object, e As Microsoft.Office.Tools.Word.SelectionEventArgs)

        'Update UI
        If App.Selection.ParentContentControl IsNot Nothing Then
            text_TagID.Text = App.Selection.ParentContentControl.Title
            lbTags.SelectedItem = App.Selection.ParentContentControl
        Else
            If App.Selection.Range IsNot Nothing AndAlso App.Selection.Range.Text IsNot Nothing AndAlso App.Selection.Range.Text.Length >= 3 Then
                text_TagID.Text = App.Selection.Range.Text.Trim
            Else
                text_TagID.Text = ""
            End If
        End If

        RefreshBindingProperties()
        AnnotateSelectedText()

    End Sub
    ''' <summary>
    ''' Raises all four visibility properties together, because both the rich text and the repeating
    ''' section states come from the same selection.
    ''' </summary>
    Private Sub RefreshBindingProperties()

        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("VisibileWhen_NoRepeatingSectionTag_IsSelected"))
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("VisibileWhen_RepeatingSectionTag_IsSelected"))
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("VisibileWhen_NoRichTextTag_IsSelected"))
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("VisibileWhen_RichTextTag_IsSelected"))

    End Sub
    ''' <summary>
    ''' Only normal selections, insertion points and inline shapes are described; any other
    ''' selection type, such as a column or row block, shows "Invalid selection."
    ''' </summary>
    Private Sub AnnotateSelectedText()

        'Obtain Selection State
        If IsNothing(Globals.ThisAddIn.Application.ActiveDocument) Then Exit Sub
        Dim Selection = Globals.ThisAddIn.Application.Selection

        'Update UI
        If Selection.Type <> Word.WdSelectionType.wdSelectionNormal And
            Selection.Type <> Word.WdSelectionType.wdSelectionIP And
            Selection.Type <> Word.WdSelectionType.wdSelectionInlineShape Then
            Selection_Position.Text = ""
            Selection_Content_Text.Text = "Invalid selection."
        Else

            Selection_Content_Page.Text = Selection.Range.Information(Word.WdInformation.wdActiveEndPageNumber)
            ' Example: Start 10 and End 25 give "10-25" and the text in quotes; an insertion point
            ' at 10 gives "10" and an empty quoted string.
            Selection_Content_Position.Text = Selection.Start &
                If(Selection.Start <> Selection.End, "-" & Selection.End, "")
            Selection_Content_Text.Text = If(Selection.Start <> Selection.End, """" & Selection.Text & """", """""")

            Selection = Nothing
        End If

    End Sub
    ''' <summary>
    ''' Shared by two buttons, with sender telling them apart. btnTagSimilarContent_Click also calls
    ''' it with a Nothing sender, which takes the ordinary content path. IDs shorter than two
    ''' characters are rejected before anything is inserted.
    ''' </summary>
    Private Sub btnTagContent_Click(sender As Object, e As RoutedEventArgs) Handles btnTagContent.Click, btnTagFormattingSection.Click

        'Verify Active Document
        If IsNothing(App) OrElse IsNothing(App.ActiveDocument) Then Exit Sub

        'Validate Tag ID
        Select Case text_TagID.Text.Length
            Case 0
                _WPF_Methods.CallAttentionTo(text_TagID, lbActions, lbTags, 1, 3000)
                MsgBox("Tag ID cannot be empty.", MsgBoxStyle.Information, "Evrinix")
            Case 1
                _WPF_Methods.CallAttentionTo(text_TagID, lbActions, lbTags, 1, 3000)
                MsgBox("Tag ID must be longer than 1 character.", MsgBoxStyle.Information, "Evrinix")
            Case Else
                ' For plain content, a selection already inside a content control ends the handler
                ' silently, so controls are not nested; formatting sections skip this check.
                If sender Is btnTagFormattingSection Then
                    'Formatting Sections are inserted independent of selections.
                ElseIf App.Selection.Information(Word.WdInformation.wdInContentControl) Then
                    Exit Sub
                End If
                'Use Word "Tag" creator to create tag.
                Dim MyNewTag As Word.ContentControl
                Try
                    ' Word throws when the selection cannot hold a new control, for example when
                    ' it partly overlaps another control; the selection border is then flashed for
                    ' 11 seconds.
                    MyNewTag = App.ActiveDocument.ContentControls.Add(Word.WdContentControlType.wdContentControlRichText, App.Selection)
                Catch ex As Exception
                    Call _WPF_Methods.CallAttentionTo(Selection_Content_Border, Nothing, Nothing, 1, 11000)
                    Exit Sub
                End Try


                'Validate Tag
                If IsNothing(MyNewTag) Then
                    MsgBox("Error creating new Tag " & text_TagID.Text & ".", MsgBoxStyle.Critical)
                    Exit Sub
                End If

                'Handle Replace
                If cb_ReplaceContent.IsChecked AndAlso sender IsNot btnTagFormattingSection Then
                    App.Selection.TypeBackspace()
                    If MyNewTag.Range.Fields.Count > 0 Then MyNewTag.Range.Fields(1).Delete()
                    MyNewTag.Appearance = Word.WdContentControlAppearance.wdContentControlHidden
                Else
                    MyNewTag.Appearance = Word.WdContentControlAppearance.wdContentControlBoundingBox
                End If

                'Tag Tag
                TagCC(text_TagID.Text, MyNewTag, App)

                'Update UI
                Me.Dispatcher.InvokeAsync(Sub() UpdateListOfTags())
                ' Returns keyboard focus from the pane to the document window.
                App.ActiveWindow.SetFocus()

        End Select

    End Sub
    ''' <summary>
    ''' A repeating section must wrap at least one existing control and may not enclose another
    ''' repeating section; both checks run before anything is inserted.
    ''' </summary>
    Private Sub btnTagRepeatingSection_Click(sender As Object, e As RoutedEventArgs) Handles btnTagRepeatingSection.Click

        'Verify Active Document
        If IsNothing(App) OrElse IsNothing(App.ActiveDocument) Then Exit Sub

        'Verify Selection Contains at least 1 other tag
        If App.Selection.ContentControls.Count = 0 Then
            Call _WPF_Methods.CallAttentionTo(Selection_Content_Border, Nothing, Nothing, 1, 11000)
            MsgBox("Repeating Section Tags must be placed around at least one other Tag.", MsgBoxStyle.Information, "Evrinix")
            Exit Sub
        End If

        'Validate Selection does not already contain a Repeating Section Tag
        If App.Selection.ContentControls.OfType(Of Word.ContentControl).Any(Function(X) X.Type = Word.WdContentControlType.wdContentControlRepeatingSection) Then
            MsgBox("Cannot Tag a selection which already contains a Repeating Section Tag.", MsgBoxStyle.Information, "Cannot Proceed")
            Exit Sub
        End If

        'Use Word "Content Control" creator to create Repeating Section Tag.
        Dim MyNewTag As Word.ContentControl
        Try
            MyNewTag = App.ActiveDocument.ContentControls.Add(Word.WdContentControlType.wdContentControlRepeatingSection, App.Selection)
        Catch ex As Exception
            Call _WPF_Methods.CallAttentionTo(Selection_Content_Border, Nothing, Nothing, 1, 11000)
            Exit Sub
        End Try


        'Validate Tag
        If IsNothing(MyNewTag) Then
            MsgBox("Error creating new Tag " & text_TagID.Text & ".", MsgBoxStyle.Critical)
            Exit Sub
        End If

        'Setup Repeating Section Tag
        MyNewTag.Title = "Evrinix Repeating Section"
        ' The "Evrinix" tag lets SelectContentControlsByTag find this control. UpdateListOfTags
        ' still leaves repeating sections out of the list.
        MyNewTag.Tag = "Evrinix"
        ' Inserting and deleting items is turned off and the control is locked; btnTagDelete_Click
        ' reverses both settings before it can delete the section.
        MyNewTag.AllowInsertDeleteSection = False
        MyNewTag.RepeatingSectionItemTitle = "Evrinix Repeating Section Item"
        MyNewTag.LockContentControl = True 'Prevent user from deleting repeating section
        ' Packs the color as red + green * 256 + blue * 65536, the order Word expects. Example: R
        ' 10, G 20, B 30 gives 10 + 5120 + 1966080 = 1971210.
        MyNewTag.Color = colorEvrinix.R + (colorEvrinix.G * 256) + (colorEvrinix.B * 65536) 'Apply Evrinix's custom color
        ' The new section changes which selection state applies, so the bound visibilities are
        ' refreshed at once.
        RefreshBindingProperties()

        'Update UI
        Me.Dispatcher.InvokeAsync(Sub() UpdateListOfTags())

    End Sub

    ''' <summary>
    ''' Finds whole-word, case-insensitive matches of the selected text in every story of the
    ''' document. Find.Execute moves MyRange onto each match, and matches already inside a content
    ''' control are skipped.
    ''' </summary>
    Private Sub btnTagSimilarContent_Click(sender As Object, e As RoutedEventArgs) Handles btnTagSimilarContent.Click

        'Define summary search term
        Dim SummaryTextTerm As String = App.Selection.Text
        Dim UserDecision As MessageBoxResult = MessageBoxResult.None

        'Identify Similar Summary
        For Each MyRange As Word.Range In App.ActiveDocument.StoryRanges
            With MyRange.Find
                .MatchWholeWord = True
                .MatchCase = False
                .Text = SummaryTextTerm

                Do While .Execute
                    'Confirm text is not already tagged.
                    If MyRange.Information(Word.WdInformation.wdInContentControl) Then Continue Do

                    'Give the user the opportunity to tag the next verbatim instance (until the user says yes or no).
                    MyRange.Select()
                    App.Activate()
                    ' The "tag other occurrences" question is asked only while UserDecision is
                    ' still None, that is at the first untagged match; answering No ends the
                    ' search in all stories.
                    If UserDecision = MessageBoxResult.None AndAlso
                        MsgBox("Tag other occurrences of " & SummaryTextTerm & " in this document?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Tag Other Occurrences?") = MsgBoxResult.No Then Exit For
                    UserDecision = MsgBox("Tag this occurrence?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, "Tag?")
                    If UserDecision = MessageBoxResult.Yes Then
                        ' Tags the selected match through the content path using the ID currently
                        ' in the text box; the range is then collapsed to its end so the search
                        ' resumes after the new control.
                        btnTagContent_Click(Nothing, Nothing)
                        MyRange.Collapse(Word.WdCollapseDirection.wdCollapseEnd)
                    ElseIf UserDecision = MessageBoxResult.Cancel Then
                        Exit For
                    End If

                Loop
            End With
        Next


    End Sub
    ''' <summary>
    ''' Acts only on the selection's parent content control and applies the Tag ID box as it stands,
    ''' without the length checks used when creating a tag.
    ''' </summary>
    Private Sub btnTagRename_Click(sender As Object, e As RoutedEventArgs) Handles btnTagRename.Click

        'Verify Active Document
        If IsNothing(App) OrElse IsNothing(App.ActiveDocument) Then Exit Sub

        'Verify Selection
        If Not App.Selection.Information(Word.WdInformation.wdInContentControl) Then Exit Sub

        'Rename
        If App.Selection.ParentContentControl IsNot Nothing Then
            ' Reapplying the "Evrinix" tag keeps a renamed control in the list. The placeholder text
            ' is updated so an empty control shows the new ID.
            App.Selection.ParentContentControl.Title = text_TagID.Text

            'Refresh Evrinix Formatting 
            App.Selection.ParentContentControl.Tag = "Evrinix"
            ' The two omitted arguments are the building block and the range, so only the
            ' placeholder text is set.
            App.Selection.ParentContentControl.SetPlaceholderText(, , text_TagID.Text)
            Call ApplyPlaceholderFormatting(App)

        End If


        'Update UI
        Me.Dispatcher.InvokeAsync(Sub() UpdateListOfTags())

    End Sub
    ''' <summary>
    ''' Handles both delete buttons. The guard also exits when the selection is outside any content
    ''' control.
    ''' </summary>
    Private Sub btnTagDelete_Click(sender As Object, e As RoutedEventArgs) Handles btnTagDelete.Click, btnDeleteRepeatingSection.Click

        'Verify Active Document
        If IsDocumentLoaded = False OrElse (RichTextTag_IsSelected = False And RepeatingSectionTag_IsSelected = False) Then Exit Sub

        'Delete
        If App.Selection.ParentContentControl IsNot Nothing Then
            ' Word refuses to delete a locked control, so both locks are cleared first.
            App.Selection.ParentContentControl.LockContentControl = False
            App.Selection.ParentContentControl.LockContents = False 'This line may break something...
            If App.Selection.ParentContentControl.Type = Word.WdContentControlType.wdContentControlRepeatingSection Then
                ' Repeating sections created here have insert and delete switched off, which is
                ' turned back on before removal.
                App.Selection.ParentContentControl.AllowInsertDeleteSection = True
            End If
            ' Passing False removes the control but keeps its contents in the document.
            App.Selection.ParentContentControl.Delete(False)
        End If

        'Update UI
        Me.Dispatcher.InvokeAsync(Sub() UpdateListOfTags())
        ' Raised now rather than after the queued list rebuild, since the visibilities depend only
        ' on the selection.
        RefreshBindingProperties()

    End Sub
    ''' <summary>
    ''' Shared by both lists; the late-bound title works for content controls and for actions alike.
    ''' </summary>
    Private Sub lb_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles lbTags.SelectionChanged, lbActions.SelectionChanged

        With CType(sender, ListBox)
            ' Clearing or rebuilding a list deselects it and fires this handler with index -1,
            ' which leaves the Tag ID box unchanged.
            If .SelectedIndex = -1 Then Exit Sub
            text_TagID.Text = .SelectedItem.title
        End With

    End Sub
    Private Sub CheckCompatibility()

        ' Documents in a mode below Word 2013 prompt for conversion; answering No leaves the
        ' document as it is, and the list is still built.
        Const LowestCompatibleMode As Integer = Word.WdCompatibilityMode.wdWord2013
        If App.ActiveDocument.CompatibilityMode >= LowestCompatibleMode Then Exit Sub
        Dim MyResult As MsgBoxResult = MsgBox("""" & App.ActiveDocument.Name & """ is using an old file format and cannot function correctly with Evrinix." & vbCr & vbCr & "Convert to today's format?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Legacy Format")
        If MyResult = MsgBoxResult.Yes Then App.ActiveDocument.Convert()
    End Sub

    'User Control Switch
    Private Sub SwitchMode(G As Grid, Optional ForceDirection As Byte = Nothing)

        'Determine switching direction (Directions are mirrors of each other)
        If ForceDirection <> 0 Then
            If ForceDirection = 1 And G.HorizontalAlignment = Windows.HorizontalAlignment.Left Then Exit Sub 'This mode already active.
            If ForceDirection = 2 And G.HorizontalAlignment = Windows.HorizontalAlignment.Right Then Exit Sub 'This mode is already active.
        End If
        ' Slides the grid by width minus 20 toward the side it is aligned to, starting from its
        ' current margin. Example: width 320 and Left alignment animate the left margin to -300
        ' over 0.6 seconds.
        Dim MyAnimation As New Media.Animation.ThicknessAnimation(New Thickness((Me.ActualWidth - 20) * If(G.HorizontalAlignment = Windows.HorizontalAlignment.Left, -1, 0),
            0, (Me.ActualWidth - 20) * If(G.HorizontalAlignment = Windows.HorizontalAlignment.Right, -1, 0), 0), New Duration(TimeSpan.FromSeconds(0.6)))
        Media.Animation.Storyboard.SetTarget(MyAnimation, G)
        Media.Animation.Storyboard.SetTargetProperty(MyAnimation, New PropertyPath(MarginProperty))
        MyAnimation.DecelerationRatio = 0.6
        MyAnimation.AccelerationRatio = 0.2
        ' When the slide ends the margin is reset to 0 and the alignment is flipped, so the grid
        ' rests on the opposite side and the next call runs the mirror animation.
        AddHandler MyAnimation.Completed, Sub()
                                              G.Margin = New Thickness(0, 0, 0, 0)
                                              G.HorizontalAlignment = If(G.HorizontalAlignment = Windows.HorizontalAlignment.Left, Windows.HorizontalAlignment.Right, Windows.HorizontalAlignment.Left)
                                          End Sub
        'Run animation
        Dim MyStoryboard = New Media.Animation.Storyboard()
        MyStoryboard.Children.Add(MyAnimation)
        MyStoryboard.Begin()
    End Sub
    ''' <summary>
    ''' Both swap buttons toggle the same grid; the direction comes from its current alignment.
    ''' </summary>
    Private Sub btn_SwapToLists_Click(sender As Object, e As RoutedEventArgs) Handles btn_SwapToLists.Click
        Call SwitchMode(grid_SpecifyTagID)
    End Sub
    Private Sub btn_SwapToEntry_Click(sender As Object, e As RoutedEventArgs) Handles btn_SwapToEntry.Click
        Call SwitchMode(grid_SpecifyTagID)
    End Sub
    Private Sub btn_Retarget_Click(sender As Object, e As RoutedEventArgs) Handles btn_Retarget.Click
        Try
            ' The subscription on the document targeted so far is removed first, so it no longer
            ' updates the pane. A failure here, such as when none was targeted, is ignored.
            RemoveHandler TargetDocument.SelectionChange, AddressOf DocumentSelectionChanged
        Catch ex As Exception
            'Do nothing
        End Try
        ' Wraps whichever document is active now and rebuilds both lists for it.
        Call Initialize()
    End Sub
    ''' <summary>
    ''' Has no body; the deletion for this button is carried out by btnTagDelete_Click, which also
    ''' handles its Click.
    ''' </summary>
    Private Sub btnDeleteRepeatingSection_Click(sender As Object, e As RoutedEventArgs) Handles btnDeleteRepeatingSection.Click

    End Sub
End Class
