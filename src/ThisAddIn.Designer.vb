'------------------------------------------------------------------------------
' The part of ThisAddIn that Office sets up: the factory, the host application, the task panes and
' Globals.
'------------------------------------------------------------------------------

Partial Public NotInheritable Class ThisAddIn
    Inherits Global.Microsoft.Office.Tools.AddInBase

    Friend WithEvents Application As Global.Microsoft.Office.Interop.Word.Application

    Friend CustomTaskPanes As Global.Microsoft.Office.Tools.CustomTaskPaneCollection

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub New(ByVal factory As Global.Microsoft.Office.Tools.Word.ApplicationFactory)
        MyBase.New()
        Globals.Factory = factory
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Sub Initialize()
        MyBase.Initialize()
        Me.Application = Globals.Factory.Application
        Me.CustomTaskPanes = New Global.Microsoft.Office.Tools.CustomTaskPaneCollection()
        Globals.ThisAddIn = Me
    End Sub

End Class

Partial Friend NotInheritable Class Globals

    Private Shared _ThisAddIn As ThisAddIn

    Private Shared _factory As Global.Microsoft.Office.Tools.Word.ApplicationFactory

End Class
