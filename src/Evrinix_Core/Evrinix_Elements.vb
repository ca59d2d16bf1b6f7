Imports Word = Microsoft.Office.Interop.Word

Namespace Evrinix_Elements

    ''' <summary>
    ''' A Word document opened for tagging.
    ''' </summary>
    Public Class Opened_File

        Public ReadOnly Document As Word.Document

        Public Sub New(Document As Word.Document)
            Me.Document = Document
        End Sub

        ''' <summary>
        ''' The document's tags: each content control tagged "Evrinix".
        ''' </summary>
        Public Function GetListOfTags() As List(Of Word.ContentControl)
            Return Document.SelectContentControlsByTag("Evrinix").OfType(Of Word.ContentControl).ToList
        End Function

    End Class

End Namespace
