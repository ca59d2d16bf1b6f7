Imports Excel = Microsoft.Office.Interop.Excel

Public Module Addin_Agnostic_Methods

    ''' <summary>
    ''' Brings the Evrinix workbook forward from another Office program. Given no workbook (the
    ''' program was opened on its own) it does nothing.
    ''' </summary>
    Public Sub ActivateWorkbook_FromAnotherApp(Workbook As Excel.Workbook)

        If Workbook Is Nothing Then Exit Sub
        Workbook.Application.Visible = True
        Workbook.Activate()

    End Sub

End Module
