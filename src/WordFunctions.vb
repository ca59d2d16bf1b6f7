Imports Evrinix_Core
Imports Word = Microsoft.Office.Interop.Word

Public Module WordFunctions

    ''' <summary>
    ''' Makes CC an Evrinix tag with the Tag ID as its title and placeholder text.
    ''' </summary>
    Public Sub TagCC(TagID As String, CC As Word.ContentControl, App As Word.Application)

        CC.Title = TagID
        CC.Tag = "Evrinix"
        CC.SetPlaceholderText(, , TagID)
        ApplyPlaceholderFormatting(App)

    End Sub

    ''' <summary>
    ''' Gives the active document's Evrinix tags the product colour, packed as Word expects it: red
    ''' in the low byte, then green, then blue.
    ''' </summary>
    Public Sub ApplyPlaceholderFormatting(App As Word.Application)

        For Each CC As Word.ContentControl In App.ActiveDocument.SelectContentControlsByTag("Evrinix")
            CC.Color = colorEvrinix.R + (colorEvrinix.G * 256) + (colorEvrinix.B * 65536)
        Next

    End Sub

End Module
