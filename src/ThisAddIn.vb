Imports System.Runtime.InteropServices
Imports Excel = Microsoft.Office.Interop.Excel

Public Class ThisAddIn

    ''' <summary>
    ''' The Evrinix workbook that opened this document: Nothing until the Excel side hands it in
    ''' through IAddInUtilities.LoadTaskPane_FromExternal.
    ''' </summary>
    Public wbEvrinix As Excel.Workbook

    Private Sub ThisAddIn_Startup() Handles Me.Startup

    End Sub

    Private Sub ThisAddIn_Shutdown() Handles Me.Shutdown

    End Sub

    ''' <summary>
    ''' The Evrinix workbook reaches this object through Application.COMAddIns.Item(...).Object.
    ''' </summary>
    Protected Overrides Function RequestComAddInAutomationService() As Object
        Return New AddInUtilities
    End Function

End Class

<ComVisible(True)>
<ClassInterface(ClassInterfaceType.None)>
Public Class AddInUtilities
    Implements IAddInUtilities

    Public Sub LoadTaskPane_FromExternal(ExcelWorkbook As Object) Implements IAddInUtilities.LoadTaskPane_FromExternal
        Globals.ThisAddIn.wbEvrinix = ExcelWorkbook
        LoadTaskPane_Native()
    End Sub

End Class
