' Does Word's part for the add-in, on the stand-ins: opens the document named on the command line,
' loads the add-in as Office does, then reads button labels from standard input until its end.
' Before each line it prints the ribbon's tab with its visible groups and their buttons; each label
' clicks that visible button, after which it prints the document's content controls and whether
' the document is still open.
Imports Microsoft.Office.Tools
Imports Word = Microsoft.Office.Interop.Word

Module Program

    Sub Main(Args As String())

        Dim App As New Word.Application
        Dim Doc = App.Documents.Open(Args(0))
        Dim Host As New AddInHost(GetType(DralaLor.ThisAddIn), App)
        ' The ribbon sets its groups' visibility 500 ms after Load.
        Threading.Thread.Sleep(1000)
        Do
            For Each RibbonTab In Host.Ribbons.SelectMany(Function(R) R.Tabs)
                Console.WriteLine("[" & RibbonTab.Label & "]")
                For Each Group In RibbonTab.Groups.Where(Function(G) G.Visible)
                    Console.WriteLine("  " & Group.Label & ": " & String.Join(" | ", Group.Items.Where(Function(B) B.Visible).Select(Function(B) B.Label)))
                Next
            Next
            Console.Write("> ")
            Dim Label = Console.ReadLine()
            If Label Is Nothing Then Exit Do
            Try
                If Not Host.Click(Label.Trim()) Then
                    Console.WriteLine("No visible button is labelled """ & Label.Trim() & """.")
                    Continue Do
                End If
            Catch Ex As Exception
                ' As Office does, report the add-in's error and go on (the WPF pane does not run under Mono).
                Console.WriteLine("The add-in failed: " & Ex.Message)
            End Try
            For Each Story In Doc.StoryRanges
                Do
                    For Each CC As Word.ContentControl In Story.ContentControls
                        Console.WriteLine("  title: " & CC.Title & "; tag: " & CC.Tag & "; text: " & CC.Range.Text)
                    Next
                    Story = Story.NextStoryRange
                Loop Until Story Is Nothing
            Next
            Console.WriteLine("Document open: " & App.Documents.Contains(Doc))
        Loop
        Host.Unload()

    End Sub

End Module
