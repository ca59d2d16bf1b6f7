Imports System.Windows.Forms
Imports System.Windows.Forms.Integration
Imports Evrinix_Core

Public Module Public_Methods

    Private TagManagementPane As Microsoft.Office.Tools.CustomTaskPane

    ''' <summary>
    ''' Saves the active document and closes it.
    ''' </summary>
    Public Sub SaveAndClose()

        Dim Doc = Globals.ThisAddIn.Application.ActiveDocument
        Doc.Save()
        Doc.Close()

    End Sub

    Public Sub ReturnToEvrinix()

        ActivateWorkbook_FromAnotherApp(Globals.ThisAddIn.wbEvrinix)

    End Sub

    ''' <summary>
    ''' Shows the Tag Management task pane, made on the first call, and initialises its uc_TagContent
    ''' on the active document.
    ''' </summary>
    Public Sub LoadTaskPane_Native()

        If TagManagementPane Is Nothing Then
            Dim Host As New UserControl
            Host.Controls.Add(New ElementHost With {.Dock = DockStyle.Fill, .Child = New uc_TagContent})
            TagManagementPane = Globals.ThisAddIn.CustomTaskPanes.Add(Host, "Tag Management")
        End If
        TagManagementPane.Visible = True
        CType(CType(TagManagementPane.Control.Controls(0), ElementHost).Child, uc_TagContent).Initialize()

    End Sub

End Module
