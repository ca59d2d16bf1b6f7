' Stand-in for Microsoft.Office.Interop.Word: Word is not on this machine and no registry serves it.
' A plain in-memory document model with only the members that the add-in, its core library and the
' host call.
'
' A document is a list of stories: the main text, further stories such as headers (stories of one
' type are linked through NextStoryRange) and the text of each text box. A Range is a span of one
' story; content controls and fields are spans too, and content controls nest. Positions count the
' characters of the story's text; a page ends at each form feed (ChrW(12)).
'
' Documents.Open reads, and Document.Save writes, this file format:
' <document name="Letter.docx" compatibility="15">
'   <story type="wdMainTextStory" text="Dear John,">
'     <cc Start="5" End="9" Title="Name" Tag="Evrinix" Type="wdContentControlRichText">nested cc</cc>
'     <field Start="0" End="4" />
'     <textbox anchor="10" text="...">cc and field elements of the text box's own text</textbox>
'   </story>
' </document>
' A cc element carries any writable property of ContentControl as an attribute; absent ones keep
' their defaults (an untitled control has no Title).
Imports System.Xml

Namespace Microsoft.Office.Interop.Word

    Public Enum WdContentControlType
        wdContentControlRichText = 0
        wdContentControlRepeatingSection = 9
    End Enum

    Public Enum WdContentControlAppearance
        wdContentControlBoundingBox = 0
        wdContentControlHidden = 2
    End Enum

    Public Enum WdInformation
        wdActiveEndPageNumber = 3
        wdInContentControl = 46
    End Enum

    Public Enum WdSelectionType
        wdSelectionIP = 1
        wdSelectionNormal = 2
        wdSelectionInlineShape = 7
    End Enum

    Public Enum WdCollapseDirection
        wdCollapseEnd = 0
        wdCollapseStart = 1
    End Enum

    Public Enum WdCompatibilityMode
        wdWord2013 = 15
    End Enum

    Public Class Application
        Public ReadOnly Documents As New Documents(Me)
        Public ReadOnly COMAddIns As New Global.Microsoft.Office.Core.COMAddIns
        Public ReadOnly ActiveWindow As New Window

        ''' <summary>The document opened last, Nothing when none is open.</summary>
        Public ReadOnly Property ActiveDocument As Document
            Get
                Return Documents.LastOrDefault()
            End Get
        End Property

        Public ReadOnly Property Selection As Selection
            Get
                Return ActiveDocument.Selection
            End Get
        End Property

        ''' <summary>Brings Word to the front: the stand-in has no window to raise.</summary>
        Public Sub Activate()
        End Sub
    End Class

    Public Class Window
        ''' <summary>Gives Word's window the keyboard: the stand-in has no window.</summary>
        Public Sub SetFocus()
        End Sub
    End Class

    Public Class Documents
        Inherits List(Of Document)

        Private ReadOnly Application As Application

        Friend Sub New(Application As Application)
            Me.Application = Application
        End Sub

        Public Function Open(FileName As String) As Document
            Dim Doc As New Document(Application, FileName)
            Add(Doc)
            Return Doc
        End Function
    End Class

    Public Class Document
        Friend Const TextFrameStory As String = "wdTextFrameStory"

        Public Name As String
        Public FullName As String
        Public CompatibilityMode As Integer
        Public ReadOnly Selection As Selection
        Friend ReadOnly Application As Application
        Friend ReadOnly Stories As New List(Of Story)
        Friend Vsto As Global.Microsoft.Office.Tools.Word.Document

        Friend Sub New(Application As Application, FileName As String)
            Me.Application = Application
            FullName = IO.Path.GetFullPath(FileName)
            Using Reader = XmlReader.Create(FullName, New XmlReaderSettings With {.CheckCharacters = False})
                Dim Root = XElement.Load(Reader)
                Name = Root.@name
                CompatibilityMode = CInt(Root.@compatibility)
                For Each El In Root.<story>
                    ReadStory(El, El.@type)
                Next
            End Using
            Selection = New Selection(Stories(0))
        End Sub

        ''' <summary>The first story of each type.</summary>
        Public ReadOnly Property StoryRanges As List(Of Range)
            Get
                Return Stories.GroupBy(Function(S) S.Type).Select(Function(G) G.First().Range).ToList()
            End Get
        End Property

        ''' <summary>The controls of the main text.</summary>
        Public ReadOnly Property ContentControls As ContentControls
            Get
                Return New ContentControls(Me, Stories(0).Controls)
            End Get
        End Property

        Public Function SelectContentControlsByTag(Tag As String) As ContentControls
            Return New ContentControls(Me, Stories.SelectMany(Function(S) S.Controls).Where(Function(C) C.Tag = Tag))
        End Function

        ''' <summary>Today's format keeps Word 2013's compatibility mode.</summary>
        Public Sub Convert()
            CompatibilityMode = WdCompatibilityMode.wdWord2013
        End Sub

        Public Sub Close()
            Application.Documents.Remove(Me)
        End Sub

        Public Sub Save()
            Dim Root = <document name=<%= Name %> compatibility=<%= CompatibilityMode %>/>
            For Each S In Stories.Where(Function(X) X.Type <> TextFrameStory)
                Root.Add(WriteStory(S, <story type=<%= S.Type %>/>))
            Next
            Using Writer = XmlWriter.Create(FullName, New XmlWriterSettings With {.CheckCharacters = False, .Indent = True})
                Root.Save(Writer)
            End Using
        End Sub

        Private Function ReadStory(El As XElement, Type As String) As Story
            Dim S As New Story(Me, Type, El.@text)
            Stories.Add(S)
            For Each Child In El.<cc>
                ReadControl(Child, S, Nothing)
            Next
            For Each Child In El.<field>
                S.Fields.Add(Read(Child, New Field With {.Story = S}))
            Next
            For Each Child In El.<textbox>
                S.Shapes.Add(New Shape With {.Anchor = CInt(Child.@anchor), .TextFrame = New TextFrame With {.Story = ReadStory(Child, TextFrameStory)}})
            Next
            Return S
        End Function

        Private Sub ReadControl(El As XElement, S As Story, Parent As ContentControl)
            Dim CC = Read(El, New ContentControl With {.Story = S, .Parent = Parent})
            S.Controls.Add(CC)
            For Each Child In El.<cc>
                ReadControl(Child, S, CC)
            Next
        End Sub

        Private Function WriteStory(S As Story, El As XElement) As XElement
            El.@text = S.Text
            For Each CC In S.Controls.Where(Function(C) C.Parent Is Nothing)
                El.Add(WriteControl(CC))
            Next
            For Each F In S.Fields
                El.Add(Write(F, <field/>))
            Next
            For Each Shp In S.Shapes
                El.Add(WriteStory(Shp.TextFrame.Story, <textbox anchor=<%= Shp.Anchor %>/>))
            Next
            Return El
        End Function

        Private Function WriteControl(CC As ContentControl) As XElement
            Dim El = Write(CC, <cc/>)
            For Each Child In CC.Story.Controls.Where(Function(C) C.Parent Is CC)
                El.Add(WriteControl(Child))
            Next
            Return El
        End Function

        ''' <summary>Sets each property that an attribute names.</summary>
        Private Shared Function Read(Of T)(El As XElement, Item As T) As T
            For Each A In El.Attributes()
                Dim P = GetType(T).GetProperty(A.Name.LocalName)
                P.SetValue(Item, If(P.PropertyType.IsEnum, [Enum].Parse(P.PropertyType, A.Value), System.Convert.ChangeType(A.Value, P.PropertyType)))
            Next
            Return Item
        End Function

        Private Shared Function Write(Item As Object, El As XElement) As XElement
            For Each P In Item.GetType().GetProperties().Where(Function(X) X.CanWrite)
                El.SetAttributeValue(P.Name, P.GetValue(Item))
            Next
            Return El
        End Function
    End Class

    Friend Class Story
        Public ReadOnly Document As Document, Type As String
        Public Text As String
        Public ReadOnly Controls As New List(Of ContentControl), Fields As New List(Of Field), Shapes As New List(Of Shape)

        Public Sub New(Document As Document, Type As String, Text As String)
            Me.Document = Document
            Me.Type = Type
            Me.Text = If(Text, "")
        End Sub

        Public ReadOnly Property Range As Range
            Get
                Return New Range(Me, 0, Text.Length)
            End Get
        End Property

        ''' <summary>The deepest control around From to To; with Strict, only one that is longer.</summary>
        Public Function Innermost(From As Integer, [To] As Integer, Strict As Boolean) As ContentControl
            Return Controls.Where(Function(C) C.Start <= From AndAlso [To] <= C.End AndAlso Not (Strict AndAlso C.End - C.Start = [To] - From)).OrderBy(Function(C) C.Depth).LastOrDefault()
        End Function

        ''' <summary>Removes the text from From to To: spans behind it move up, spans over it shrink.</summary>
        Public Sub Delete(From As Integer, [To] As Integer)
            Text = Text.Remove(From, [To] - From)
            For Each S In Controls.Cast(Of Span)().Concat(Fields).Concat({Document.Selection}).Where(Function(X) X.Story Is Me)
                S.Start = Moved(S.Start, From, [To])
                S.End = Moved(S.End, From, [To])
            Next
            For Each Shp In Shapes
                Shp.Anchor = Moved(Shp.Anchor, From, [To])
            Next
        End Sub

        Private Shared Function Moved(Position As Integer, From As Integer, [To] As Integer) As Integer
            Return If(Position <= From, Position, If(Position >= [To], Position - ([To] - From), From))
        End Function
    End Class

    Public MustInherit Class Span
        Friend Story As Story
        Public Property Start As Integer
        Public Property [End] As Integer
    End Class

    Public Class Range
        Inherits Span

        Public ReadOnly Find As Find

        Friend Sub New(Story As Story, Start As Integer, [End] As Integer)
            Me.Story = Story
            Me.Start = Start
            Me.End = [End]
            Find = New Find(Me)
        End Sub

        Public ReadOnly Property Text As String
            Get
                Return Story.Text.Substring(Start, [End] - Start)
            End Get
        End Property

        ''' <summary>The controls within the range, nested ones too.</summary>
        Public ReadOnly Property ContentControls As ContentControls
            Get
                Return New ContentControls(Story.Document, Story.Controls.Where(Function(C) C.Start >= Start AndAlso C.End <= [End]))
            End Get
        End Property

        Public ReadOnly Property Fields As Fields
            Get
                Return New Fields(Story.Fields.Where(Function(F) F.Start >= Start AndAlso F.End <= [End]))
            End Get
        End Property

        ''' <summary>The text boxes anchored in the range.</summary>
        Public ReadOnly Property ShapeRange As List(Of Shape)
            Get
                Return Story.Shapes.Where(Function(S) S.Anchor >= Start AndAlso S.Anchor <= [End]).ToList()
            End Get
        End Property

        Public ReadOnly Property ParentContentControl As ContentControl
            Get
                Return Story.Innermost(Start, [End], False)
            End Get
        End Property

        ''' <summary>The next story of the same type, Nothing after the last.</summary>
        Public ReadOnly Property NextStoryRange As Range
            Get
                Dim Stories = Story.Document.Stories
                Return Stories.Skip(Stories.IndexOf(Story) + 1).FirstOrDefault(Function(S) S.Type = Story.Type)?.Range
            End Get
        End Property

        ''' <summary>wdInContentControl: whether the range lies in a control.</summary>
        Public Function Information(Type As WdInformation) As Object
            If Type = WdInformation.wdActiveEndPageNumber Then Return Story.Text.Take([End]).Count(Function(C) C = ChrW(12)) + 1
            Return ParentContentControl IsNot Nothing
        End Function

        Public Sub [Select]()
            Story.Document.Selection.MoveTo(Me)
        End Sub

        Public Sub Collapse(Direction As WdCollapseDirection)
            If Direction = WdCollapseDirection.wdCollapseEnd Then Start = [End] Else [End] = Start
        End Sub
    End Class

    Public Class Selection
        Inherits Range

        Friend Sub New(Story As Story)
            MyBase.New(Story, 0, 0)
        End Sub

        Public ReadOnly Property Type As WdSelectionType
            Get
                Return If(Start = [End], WdSelectionType.wdSelectionIP, WdSelectionType.wdSelectionNormal)
            End Get
        End Property

        Public ReadOnly Property Range As Range
            Get
                Return New Range(Story, Start, [End])
            End Get
        End Property

        ''' <summary>Deletes the selected text, or the character before an insertion point.</summary>
        Public Sub TypeBackspace()
            Story.Delete(If(Start = [End], Math.Max(Start - 1, 0), Start), [End])
        End Sub

        Friend Sub MoveTo(Target As Range)
            Story = Target.Story
            Start = Target.Start
            [End] = Target.End
            Story.Document.Vsto?.OnSelectionChange()
        End Sub
    End Class

    Public Class Find
        Public Text As String
        Public MatchWholeWord As Boolean
        Public MatchCase As Boolean
        Private ReadOnly Range As Range
        Private Found As Boolean

        Friend Sub New(Range As Range)
            Me.Range = Range
        End Sub

        ''' <summary>Moves the range onto the next match in its story, after the last match.</summary>
        Public Function Execute() As Boolean
            If String.IsNullOrEmpty(Text) Then Return False
            Dim Story = Range.Story.Text
            Dim At = If(Found, Range.End, Range.Start) - 1
            Do
                At = Story.IndexOf(Text, At + 1, If(MatchCase, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase))
                If At < 0 Then Return False
            Loop While MatchWholeWord AndAlso (IsWordCharacter(Story, At - 1) OrElse IsWordCharacter(Story, At + Text.Length))
            Range.Start = At
            Range.End = At + Text.Length
            Found = True
            Return True
        End Function

        Private Shared Function IsWordCharacter(Text As String, Index As Integer) As Boolean
            Return Index >= 0 AndAlso Index < Text.Length AndAlso Char.IsLetterOrDigit(Text(Index))
        End Function
    End Class

    Public Class ContentControl
        Inherits Span

        Friend Parent As ContentControl
        Public Property Title As String
        Public Property Tag As String
        Public Property Type As WdContentControlType
        Public Property Appearance As WdContentControlAppearance
        Public Property Color As Integer
        Public Property LockContentControl As Boolean
        Public Property LockContents As Boolean
        Public Property AllowInsertDeleteSection As Boolean = True
        Public Property RepeatingSectionItemTitle As String
        Public Property PlaceholderText As String

        Public ReadOnly Property Range As Range
            Get
                Return New Range(Story, Start, [End])
            End Get
        End Property

        ''' <summary>The innermost control around this one.</summary>
        Public ReadOnly Property ParentContentControl As ContentControl
            Get
                Return Parent
            End Get
        End Property

        Friend ReadOnly Property Depth As Integer
            Get
                Return If(Parent Is Nothing, 0, Parent.Depth + 1)
            End Get
        End Property

        Public Sub SetPlaceholderText(Optional BuildingBlock As Object = Nothing, Optional Range As Object = Nothing, Optional Text As String = Nothing)
            PlaceholderText = Text
        End Sub

        ''' <summary>Removes the control, and its text too with DeleteContents; a locked control refuses.</summary>
        Public Sub Delete(Optional DeleteContents As Boolean = False)
            If LockContentControl Then Throw New InvalidOperationException("The content control is locked.")
            Story.Controls.Remove(Me)
            For Each Child In Story.Controls.Where(Function(C) C.Parent Is Me)
                Child.Parent = Parent
            Next
            If DeleteContents Then Story.Delete(Start, [End])
        End Sub
    End Class

    Public Class ContentControls
        Inherits List(Of ContentControl)

        Private ReadOnly Document As Document

        Friend Sub New(Document As Document, Items As IEnumerable(Of ContentControl))
            MyBase.New(Items)
            Me.Document = Document
        End Sub

        ''' <summary>Wraps the range, or the selection, in a new control around the controls inside it;
        ''' a range that crosses a control's edge is refused.</summary>
        Public Overloads Function Add(Type As WdContentControlType, Optional Range As Object = Nothing) As ContentControl
            Dim Span As Range = If(Range, Document.Selection)
            Dim S = Span.Story
            If S.Controls.Any(Function(C) (C.Start < Span.Start AndAlso Span.Start < C.End AndAlso C.End < Span.End) OrElse
                                  (Span.Start < C.Start AndAlso C.Start < Span.End AndAlso Span.End < C.End)) Then
                Throw New InvalidOperationException("The range crosses the edge of a content control.")
            End If
            Dim CC As New ContentControl With {.Story = S, .Type = Type, .Start = Span.Start, .End = Span.End, .Parent = S.Innermost(Span.Start, Span.End, True)}
            For Each Inner In S.Controls.Where(Function(C) C.Parent Is CC.Parent AndAlso C.Start >= CC.Start AndAlso C.End <= CC.End)
                Inner.Parent = CC
            Next
            S.Controls.Add(CC)
            Return CC
        End Function
    End Class

    Public Class Fields
        Inherits List(Of Field)

        Friend Sub New(Items As IEnumerable(Of Field))
            MyBase.New(Items)
        End Sub

        ''' <summary>Word counts fields from 1.</summary>
        Default Public Shadows ReadOnly Property Item(Index As Integer) As Field
            Get
                Return MyBase.Item(Index - 1)
            End Get
        End Property
    End Class

    Public Class Field
        Inherits Span

        ''' <summary>Removes the field with its result text.</summary>
        Public Sub Delete()
            Story.Fields.Remove(Me)
            Story.Delete(Start, [End])
        End Sub
    End Class

    ''' <summary>A text box anchored at a position of its story.</summary>
    Public Class Shape
        Public ReadOnly Type As Global.Microsoft.Office.Core.MsoShapeType = Global.Microsoft.Office.Core.MsoShapeType.msoTextBox
        Public TextFrame As TextFrame
        Friend Anchor As Integer
    End Class

    Public Class TextFrame
        Friend Story As Story

        Public ReadOnly Property TextRange As Range
            Get
                Return Story.Range
            End Get
        End Property
    End Class

End Namespace
