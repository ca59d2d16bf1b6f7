''' <summary>
''' An action registered in the Evrinix workbook.
''' </summary>
Public Class Action

    Public Property Title As String

    Public Sub New(Title As String)
        Me.Title = Title
    End Sub

    Public Overrides Function ToString() As String
        Return Title
    End Function

End Class
