Imports Evrinix_Core
Imports Evrinix_Core.Evrinix_Elements
Imports Microsoft.Office.Tools
Imports Xunit
Imports Excel = Microsoft.Office.Interop.Excel
Imports Word = Microsoft.Office.Interop.Word

''' <summary>
''' The add-in's jobs, loaded as examples/WordHost loads it. Globals.ThisAddIn is set once in a
''' process, so the tests share one loaded add-in and each opens a document of its own.
''' </summary>
Public Class AddInTests

    Private Shared ReadOnly App As New Word.Application
    Private Shared ReadOnly Host As New AddInHost(GetType(DralaLor.ThisAddIn), App)
    Private Shared ReadOnly AddIn As DralaLor.ThisAddIn = Host.AddIn

    Private Shared Function Open(Stories As String) As Word.Document
        Dim Path = IO.Path.GetTempFileName()
        IO.File.WriteAllText(Path, "<document name=""Test.docx"" compatibility=""15"">" & Stories & "</document>")
        Return App.Documents.Open(Path)
    End Function

    Private Shared Function AdminGroupAfterLoad(DevMode As Boolean) As Boolean
        isDevMode = DevMode
        Host.RaiseLoad()
        Dim Group = Host.Ribbons.Single().Tabs.Single().Groups.Single(Function(G) G.Label = "Evrinix Admin")
        Dim Deadline = Now.AddSeconds(5)
        Do Until Group.Visible = DevMode OrElse Now > Deadline
            Threading.Thread.Sleep(50)
        Loop
        Return Group.Visible
    End Function

    <Fact>
    Public Sub Start_ShowsTheTab_WithTheAdminGroupOnlyInDevMode()
        Assert.Equal("Evrinix (Word)", Host.Ribbons.Single().Tabs.Single().Label)
        Assert.False(AdminGroupAfterLoad(False))
        Assert.True(AdminGroupAfterLoad(True))
    End Sub

    <Fact>
    Public Sub ConvertCCsToTags_TagsTitledControlsInEveryStory_KeepingTheirTitles()
        Dim Doc = Open(
            "<story type=""wdMainTextStory"" text=""Jane Old Plain"">" &
            "<cc Start=""0"" End=""4"" Title=""Name"" /><cc Start=""5"" End=""8"" Title=""Old"" Tag=""Evrinix"" PlaceholderText=""Kept"" />" &
            "<cc Start=""9"" End=""14"" /><textbox anchor=""14"" text=""50,000""><cc Start=""0"" End=""6"" Title=""Salary"" /></textbox></story>" &
            "<story type=""wdPrimaryHeaderStory"" text=""First"" />" &
            "<story type=""wdPrimaryHeaderStory"" text=""Second""><cc Start=""0"" End=""6"" Title=""Header"" /></story>")
        Assert.True(AdminGroupAfterLoad(True))
        Assert.True(Host.Click("Convert CCs to Tags"))

        Dim Main = Doc.StoryRanges(0)
        Dim Tagged = Main.ContentControls.Concat(Main.ShapeRange.Single().TextFrame.TextRange.ContentControls).
            Concat(Doc.StoryRanges(2).NextStoryRange.ContentControls).Where(Function(C) C.Title <> "Old" AndAlso C.Title IsNot Nothing)
        Assert.Equal({"Name", "Salary", "Header"}, Tagged.Select(Function(C) C.Title))
        Assert.All(Tagged, Sub(C) Assert.Equal({"Evrinix", C.Title}, {C.Tag, C.PlaceholderText}))
        Dim Untitled = Main.ContentControls.Single(Function(C) C.Title Is Nothing)
        Assert.Null(Untitled.Tag)
        Assert.Equal("Kept", Main.ContentControls.Single(Function(C) C.Title = "Old").PlaceholderText)
    End Sub

    <Fact>
    Public Sub SaveAndClose_WritesTheDocumentWithItsTags_AndClosesIt()
        Dim Doc = Open("<story type=""wdMainTextStory"" text=""Dear Jane""><cc Start=""5"" End=""9"" Title=""Name"" /></story>")
        Doc.ContentControls.Single().Tag = "Evrinix"
        Assert.True(Host.Click("Save and Close"))
        Assert.DoesNotContain(Doc, App.Documents)
        Dim Saved = App.Documents.Open(Doc.FullName)
        Assert.Equal({"Name", "Evrinix", "Jane"}, {Saved.ContentControls.Single().Title, Saved.ContentControls.Single().Tag, Saved.ContentControls.Single().Range.Text})
        Saved.Close()
    End Sub

    <Fact>
    Public Sub ReturnToEvrinix_ActivatesTheWorkbook_AndDoesNothingWithoutOne()
        Dim Workbook As New Excel.Workbook(New Excel.Application)
        AddIn.wbEvrinix = Nothing
        Assert.True(Host.Click("Return to Evrinix Workbook"))
        AddIn.wbEvrinix = Workbook
        Assert.True(Host.Click("Return to Evrinix Workbook"))
        Assert.Same(Workbook, Workbook.Application.ActiveWorkbook)
        Assert.True(Workbook.Application.Visible)
    End Sub

    <Fact>
    Public Sub LoadTaskPaneFromExternal_ReachedThroughCOMAddIns_RecordsTheWorkbook()
        Dim Workbook As New Excel.Workbook(New Excel.Application)
        Dim Utilities As DralaLor.IAddInUtilities = App.COMAddIns.Item("DralaLor").Object
        ' The pane that it opens next is WPF, which does not run here.
        Record.Exception(Sub() Utilities.LoadTaskPane_FromExternal(Workbook))
        Assert.Same(Workbook, AddIn.wbEvrinix)
    End Sub

    <Fact>
    Public Sub OpenedFile_ListsTheEvrinixTags()
        Dim Doc = Open("<story type=""wdMainTextStory"" text=""A B C"">" &
                       "<cc Start=""0"" End=""1"" Tag=""Evrinix"" /><cc Start=""2"" End=""3"" Tag=""Evrinix"" /><cc Start=""4"" End=""5"" Title=""C"" /></story>")
        Assert.Equal(2, New Opened_File(Doc).GetListOfTags().Count)
    End Sub

End Class
