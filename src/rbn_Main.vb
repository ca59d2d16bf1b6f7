' Defines the Word ribbon that lets users tag document content for Evrinix. On load it sets the
' admin group's visibility from the dev-mode flag. The buttons save and close, switch back to the
' Evrinix workbook, open the tag management pane, show help, or convert older content controls.
' Conversion walks every story of the active document, including text boxes. It hands each titled
' control not yet tagged "Evrinix" to TagCC, using its title as the Tag ID.
Imports Microsoft.Office.Tools.Ribbon
Imports System.Threading.Tasks
Imports Microsoft.Office.Interop.Word
Imports Microsoft.Office.Core
Imports Evrinix_Core
Imports Microsoft.Office.Tools

Public Class rbn_Main

    Private Sub rbn_Main_Load(ByVal sender As System.Object, ByVal e As RibbonUIEventArgs) Handles MyBase.Load

        ' The 500 ms delay runs the visibility update after load has returned; Nothing is passed
        ' because the rule uses only the dev-mode flag.
        Task.Delay(500).ContinueWith(Sub(t) SetGroupVisibilities(Nothing))

    End Sub

    Sub SetGroupVisibilities(Doc As Document)

        'Group Dev Tools - only visible when in dev mode
        If isDevMode Then

            group_EvrinixAdmin.Visible = True

        Else

            group_EvrinixAdmin.Visible = False

        End If

    End Sub
    Private Sub btn_SaveAndClose_Click(sender As Object, e As RibbonControlEventArgs) Handles btn_SaveAndClose.Click

        SaveAndClose()

    End Sub

    Private Sub btn_ReturnToEvrinix_Click(sender As Object, e As RibbonControlEventArgs) Handles btn_ReturnToEvrinix.Click

        ' Switches focus to the Evrinix workbook the add-in keeps in wbEvrinix.
        Addin_Agnostic_Methods.ActivateWorkbook_FromAnotherApp(Globals.ThisAddIn.wbEvrinix)

    End Sub

    Private Sub btn_LoadTagManagement_Click(sender As Object, e As RibbonControlEventArgs) Handles btn_LoadTagManagement.Click

        LoadTaskPane_Native()

    End Sub

    Private Sub btn_HelpInfo_Click(sender As Object, e As RibbonControlEventArgs) Handles btn_HelpInfo.Click

        MsgBox("1. Open the Tag Management Pane." & vbCrLf &
               "2. Select the text to tag in the document." & vbCrLf &
               "3. Give a Tag ID of two or more characters and click Tag Content." & vbCrLf &
               "4. Tag Repeating Section around one or more tags whose content repeats; Tag Formatting Section tags the selection even inside another tag." & vbCrLf &
               "5. When done, click Save and Close, then define Actions in Evrinix.",
               MsgBoxStyle.Information, "Help Info on Tagging")

    End Sub

    Private Sub btn_ConvertOldTags_Click(sender As Object, e As RibbonControlEventArgs) Handles btn_ConvertOldTags.Click

        Dim App As Microsoft.Office.Interop.Word.Application = Globals.ThisAddIn.Application

        For Each Rng As Range In App.ActiveDocument.StoryRanges

            ' StoryRanges gives the first story of each type; following NextStoryRange until it
            ' returns Nothing also covers linked stories, such as the headers of later sections.
            Do

                If Rng.ShapeRange.Count > 0 Then

                    ' Only text-box shapes are searched; their controls are read through each
                    ' shape's text frame.
                    For Each Shp As Shape In Rng.ShapeRange.OfType(Of Shape).Where(Function(S) S.Type = MsoShapeType.msoTextBox)
                        For Each CC As ContentControl In Shp.TextFrame.TextRange.ContentControls

                            If CC.Title Is Nothing Then

                            Else
                                ' Controls already tagged "Evrinix" are skipped, so running the
                                ' conversion again leaves them unchanged.
                                If CC.Tag = "Evrinix" Then

                                Else
                                    UpgradeCCtoTag(CC, App)
                                End If

                            End If

                        Next
                    Next

                End If

                For Each CC As ContentControl In Rng.ContentControls

                    ' An untitled control has no Tag ID to carry over, so it is skipped; the same
                    ' rules apply as for the text boxes above.
                    If CC.Title Is Nothing Then

                    Else
                        If CC.Tag = "Evrinix" Then

                        Else
                            UpgradeCCtoTag(CC, App)
                        End If

                    End If

                Next

                Rng = Rng.NextStoryRange

            Loop Until Rng Is Nothing

        Next

    End Sub

    ''' <summary>
    ''' The control keeps its title as its Tag ID; the "Evrinix" tag that TagCC writes is what the
    ''' checks above use to recognise converted controls.
    ''' </summary>
    Private Sub UpgradeCCtoTag(CC As ContentControl, App As Microsoft.Office.Interop.Word.Application)

        TagCC(CC.Title, CC, App)

    End Sub

End Class
