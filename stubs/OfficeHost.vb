' The host's part of the stand-ins, in Word's place, for examples/WordHost and the tests: it loads an
' add-in as Office does and raises its ribbon's events.
Imports System.Reflection
Imports Microsoft.Office.Tools.Ribbon

Namespace Microsoft.Office.Tools

    Public Class AddInHost
        Public ReadOnly AddIn As AddInBase
        Public ReadOnly Ribbons As List(Of RibbonBase)

        ''' <summary>Constructs the add-in with a factory for App and starts it, hands its automation
        ''' object to App.COMAddIns under its name, then creates the ribbons its assembly holds and
        ''' raises their Load.</summary>
        Public Sub New(AddInType As Type, App As Interop.Word.Application)
            Dim Factory As New Word.ApplicationFactory(App)
            AddIn = CType(Activator.CreateInstance(AddInType, Factory), AddInBase)
            AddIn.Initialize()
            AddIn.OnStartup()
            App.COMAddIns(AddInType.Assembly.GetName().Name) = New Core.COMAddIn With {.Object = AddIn.RequestComAddInAutomationService()}
            Dim Types As Type()
            Try
                Types = AddInType.Assembly.GetTypes()
            Catch Ex As ReflectionTypeLoadException
                ' Types built on a library that this machine lacks, such as WPF, do not load.
                Types = Ex.Types
            End Try
            For Each T In Types.Where(Function(X) X IsNot Nothing AndAlso X.IsSubclassOf(GetType(RibbonBase)))
                Activator.CreateInstance(T)
            Next
            Ribbons = Factory.GetRibbonFactory().Ribbons
            RaiseLoad()
        End Sub

        Public Sub RaiseLoad()
            For Each R In Ribbons
                R.OnLoad()
            Next
        End Sub

        ''' <summary>Raises Click on the visible button with this label in a visible group; False when
        ''' there is none.</summary>
        Public Function Click(Label As String) As Boolean
            Dim Button = (From R In Ribbons, T In R.Tabs, G In T.Groups Where G.Visible
                          From B In G.Items.OfType(Of RibbonButton)() Where B.Visible AndAlso B.Label = Label Select B).FirstOrDefault()
            Button?.OnClick()
            Return Button IsNot Nothing
        End Function

        Public Sub Unload()
            AddIn.OnShutdown()
        End Sub
    End Class

End Namespace
