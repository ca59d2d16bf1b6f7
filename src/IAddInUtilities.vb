' COM-visible contract for loading the task pane from an outside workbook.
Imports System.Runtime.InteropServices


#Region "ThisAddIn"

<ComVisible(True)>
Public Interface IAddInUtilities
    Sub LoadTaskPane_FromExternal(ExcelWorkbook As Object)
End Interface

#End Region
