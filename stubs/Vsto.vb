' Stand-in for the VSTO runtime (Microsoft.Office.Tools, .Tools.Ribbon and .Tools.Word): it is not on
' this machine and no registry serves it. The add-in's base, its task panes, the ribbon's parts and
' the VSTO view of a Word document, with only the members that the add-in calls. There is no
' renderer: the layout calls that the ribbon designer makes do nothing.
Namespace Microsoft.Office.Tools

    Public MustInherit Class AddInBase
        Public Event Startup As EventHandler
        Public Event Shutdown As EventHandler

        ''' <summary>Office calls it before Startup, for what the add-in's generated part sets up.</summary>
        Protected Friend Overridable Sub Initialize()
        End Sub

        ''' <summary>What other programs reach through COMAddIns.Item(name).Object.</summary>
        Protected Friend Overridable Function RequestComAddInAutomationService() As Object
            Return Nothing
        End Function

        Friend Sub OnStartup()
            RaiseEvent Startup(Me, EventArgs.Empty)
        End Sub

        Friend Sub OnShutdown()
            RaiseEvent Shutdown(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class CustomTaskPaneCollection
        Inherits List(Of CustomTaskPane)

        Public Overloads Function Add(Control As System.Windows.Forms.UserControl, Title As String) As CustomTaskPane
            Dim Pane As New CustomTaskPane With {.Control = Control, .Title = Title}
            Add(Pane)
            Return Pane
        End Function
    End Class

    Public Class CustomTaskPane
        Public Control As System.Windows.Forms.UserControl
        Public Title As String
        Public Visible As Boolean
    End Class

End Namespace

Namespace Microsoft.Office.Tools.Ribbon

    Public Class RibbonFactory
        Friend ReadOnly Ribbons As New List(Of RibbonBase)

        Public Function CreateRibbonTab() As RibbonTab
            Return New RibbonTab
        End Function

        Public Function CreateRibbonGroup() As RibbonGroup
            Return New RibbonGroup
        End Function

        Public Function CreateRibbonButton() As RibbonButton
            Return New RibbonButton
        End Function
    End Class

    Public MustInherit Class RibbonBase
        Inherits System.ComponentModel.Component

        Public ReadOnly Factory As RibbonFactory
        Public ReadOnly Tabs As New List(Of RibbonTab)
        Public Name, RibbonType As String
        Public Event Load(sender As Object, e As RibbonUIEventArgs)

        ''' <summary>The factory keeps each ribbon made with it.</summary>
        Protected Sub New(Factory As RibbonFactory)
            Me.Factory = Factory
            Factory.Ribbons.Add(Me)
        End Sub

        Public Sub SuspendLayout()
        End Sub

        Public Sub ResumeLayout(PerformLayout As Boolean)
        End Sub

        Friend Sub OnLoad()
            RaiseEvent Load(Me, New RibbonUIEventArgs)
        End Sub
    End Class

    Public MustInherit Class RibbonCollectionBase
        Private ReadOnly Factory As RibbonFactory

        Protected Sub New(Factory As RibbonFactory)
            Me.Factory = Factory
        End Sub

        Protected Function GetRibbon(Of T As RibbonBase)() As T
            Return Factory.Ribbons.OfType(Of T)().FirstOrDefault()
        End Function
    End Class

    Public MustInherit Class RibbonControl
        Public Name, Label As String
        Public Visible As Boolean = True

        Public Sub SuspendLayout()
        End Sub

        Public Sub ResumeLayout(PerformLayout As Boolean)
        End Sub

        Public Sub PerformLayout()
        End Sub
    End Class

    Public Class RibbonTab
        Inherits RibbonControl
        Public ReadOnly Groups As New List(Of RibbonGroup)
    End Class

    Public Class RibbonGroup
        Inherits RibbonControl
        Public ReadOnly Items As New List(Of RibbonControl)
    End Class

    Public Class RibbonButton
        Inherits RibbonControl

        Public ControlSize As Core.RibbonControlSize
        Public OfficeImageId As String
        Public ShowImage As Boolean
        Public Image As System.Drawing.Image
        Public Event Click(sender As Object, e As RibbonControlEventArgs)

        Friend Sub OnClick()
            RaiseEvent Click(Me, New RibbonControlEventArgs)
        End Sub
    End Class

    Public Class RibbonUIEventArgs
        Inherits EventArgs
    End Class

    Public Class RibbonControlEventArgs
        Inherits EventArgs
    End Class

End Namespace

Namespace Microsoft.Office.Tools.Word

    Public Class ApplicationFactory
        Public ReadOnly Application As Interop.Word.Application
        Private ReadOnly RibbonFactory As New Ribbon.RibbonFactory

        Public Sub New(Application As Interop.Word.Application)
            Me.Application = Application
        End Sub

        Public Function GetRibbonFactory() As Ribbon.RibbonFactory
            Return RibbonFactory
        End Function

        ''' <summary>The one VSTO view of this document.</summary>
        Public Function GetVstoObject(Doc As Interop.Word.Document) As Document
            If Doc.Vsto Is Nothing Then Doc.Vsto = New Document
            Return Doc.Vsto
        End Function
    End Class

    Public Class Document
        ''' <summary>Raised when the document's selection moves.</summary>
        Public Event SelectionChange(sender As Object, e As SelectionEventArgs)

        Friend Sub OnSelectionChange()
            RaiseEvent SelectionChange(Me, New SelectionEventArgs)
        End Sub
    End Class

    Public Class SelectionEventArgs
        Inherits EventArgs
    End Class

End Namespace
