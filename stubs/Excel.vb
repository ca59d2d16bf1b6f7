' Stand-in for Microsoft.Office.Interop.Excel: Excel is not on this machine and no registry serves it.
' Only what the core library and the Tag Management pane use: an application with its active
' workbook, and workbooks whose worksheets hold cells by row and column.
Namespace Microsoft.Office.Interop.Excel

    Public Class Application
        Public Visible As Boolean
        Public ActiveWorkbook As Workbook
    End Class

    Public Class Workbook
        Public ReadOnly Application As Application
        Public ReadOnly Worksheets As New Dictionary(Of String, Worksheet)

        Public Sub New(Application As Application)
            Me.Application = Application
        End Sub

        Public Sub Activate()
            Application.ActiveWorkbook = Me
        End Sub
    End Class

    Public Class Worksheet
        Private ReadOnly Filled As New Dictionary(Of String, Range)

        Public ReadOnly Property Cells(Row As Integer, Column As Integer) As Range
            Get
                Dim Key = Row & "," & Column
                If Not Filled.ContainsKey(Key) Then Filled(Key) = New Range
                Return Filled(Key)
            End Get
        End Property
    End Class

    Public Class Range
        Public Value As Object
    End Class

End Namespace
