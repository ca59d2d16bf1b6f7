Partial Class rbn_Main
    Inherits Microsoft.Office.Tools.Ribbon.RibbonBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        If (container IsNot Nothing) Then
            container.Add(Me)
        End If

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New(Globals.Factory.GetRibbonFactory())

        'This call is required by the Component Designer.
        InitializeComponent()

    End Sub

    'Component overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Component Designer.
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer.
    'It can be modified using the Component Designer.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Tab1 = Me.Factory.CreateRibbonTab
        Me.grp_Operations = Me.Factory.CreateRibbonGroup
        Me.btn_LoadTagManagement = Me.Factory.CreateRibbonButton
        Me.btn_SaveAndClose = Me.Factory.CreateRibbonButton
        Me.btn_ReturnToEvrinix = Me.Factory.CreateRibbonButton
        Me.grp_Support = Me.Factory.CreateRibbonGroup
        Me.btn_HelpInfo = Me.Factory.CreateRibbonButton
        Me.btn_Chat = Me.Factory.CreateRibbonButton
        Me.group_EvrinixAdmin = Me.Factory.CreateRibbonGroup
        Me.btn_ConvertOldTags = Me.Factory.CreateRibbonButton
        Me.Tab1.SuspendLayout()
        Me.grp_Operations.SuspendLayout()
        Me.grp_Support.SuspendLayout()
        Me.group_EvrinixAdmin.SuspendLayout()
        Me.SuspendLayout()
        '
        'Tab1
        '
        Me.Tab1.Groups.Add(Me.grp_Operations)
        Me.Tab1.Groups.Add(Me.grp_Support)
        Me.Tab1.Groups.Add(Me.group_EvrinixAdmin)
        Me.Tab1.Label = "Evrinix (Word)"
        Me.Tab1.Name = "Tab1"
        '
        'grp_Operations
        '
        Me.grp_Operations.Items.Add(Me.btn_LoadTagManagement)
        Me.grp_Operations.Items.Add(Me.btn_SaveAndClose)
        Me.grp_Operations.Items.Add(Me.btn_ReturnToEvrinix)
        Me.grp_Operations.Label = "Operations"
        Me.grp_Operations.Name = "grp_Operations"
        '
        'btn_LoadTagManagement
        '
        Me.btn_LoadTagManagement.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btn_LoadTagManagement.Label = "Open Tag Management Pane"
        Me.btn_LoadTagManagement.Name = "btn_LoadTagManagement"
        Me.btn_LoadTagManagement.OfficeImageId = "MailMergeGreetingLineInsert"
        Me.btn_LoadTagManagement.ShowImage = True
        '
        'btn_SaveAndClose
        '
        Me.btn_SaveAndClose.Label = "Save and Close"
        Me.btn_SaveAndClose.Name = "btn_SaveAndClose"
        Me.btn_SaveAndClose.OfficeImageId = "QuickStylesSetAsDefault"
        Me.btn_SaveAndClose.ShowImage = True
        '
        'btn_ReturnToEvrinix
        '
        Me.btn_ReturnToEvrinix.Image = My.Resources.Resources.Evrinix_Icon_Small
        Me.btn_ReturnToEvrinix.Label = "Return to Evrinix Workbook"
        Me.btn_ReturnToEvrinix.Name = "btn_ReturnToEvrinix"
        Me.btn_ReturnToEvrinix.ShowImage = True
        '
        'grp_Support
        '
        Me.grp_Support.Items.Add(Me.btn_HelpInfo)
        Me.grp_Support.Items.Add(Me.btn_Chat)
        Me.grp_Support.Label = "Support"
        Me.grp_Support.Name = "grp_Support"
        '
        'btn_HelpInfo
        '
        Me.btn_HelpInfo.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btn_HelpInfo.Label = "Help Info on Tagging"
        Me.btn_HelpInfo.Name = "btn_HelpInfo"
        Me.btn_HelpInfo.OfficeImageId = "ContentsAndIndex"
        Me.btn_HelpInfo.ShowImage = True
        '
        'btn_Chat
        '
        Me.btn_Chat.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btn_Chat.Label = "Open Live Chat"
        Me.btn_Chat.Name = "btn_Chat"
        Me.btn_Chat.OfficeImageId = "PersonaSendIMMenu"
        Me.btn_Chat.ShowImage = True
        '
        'group_EvrinixAdmin
        '
        Me.group_EvrinixAdmin.Items.Add(Me.btn_ConvertOldTags)
        Me.group_EvrinixAdmin.Label = "Evrinix Admin"
        Me.group_EvrinixAdmin.Name = "group_EvrinixAdmin"
        '
        'btn_ConvertOldTags
        '
        Me.btn_ConvertOldTags.Label = "Convert CCs to Tags"
        Me.btn_ConvertOldTags.Name = "btn_ConvertOldTags"
        '
        'rbn_Main
        '
        Me.Name = "rbn_Main"
        Me.RibbonType = "Microsoft.Word.Document"
        Me.Tabs.Add(Me.Tab1)
        Me.Tab1.ResumeLayout(False)
        Me.Tab1.PerformLayout()
        Me.grp_Operations.ResumeLayout(False)
        Me.grp_Operations.PerformLayout()
        Me.grp_Support.ResumeLayout(False)
        Me.grp_Support.PerformLayout()
        Me.group_EvrinixAdmin.ResumeLayout(False)
        Me.group_EvrinixAdmin.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Tab1 As Microsoft.Office.Tools.Ribbon.RibbonTab
    Friend WithEvents grp_Operations As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents btn_LoadTagManagement As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btn_SaveAndClose As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btn_ReturnToEvrinix As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents grp_Support As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents btn_HelpInfo As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btn_Chat As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents group_EvrinixAdmin As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents btn_ConvertOldTags As Microsoft.Office.Tools.Ribbon.RibbonButton
End Class

<System.Diagnostics.DebuggerNonUserCode()> _
<System.CodeDom.Compiler.GeneratedCode("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "16.0.0.0")> _
Friend NotInheritable Class ThisRibbonCollection
    Inherits Microsoft.Office.Tools.Ribbon.RibbonCollectionBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Friend ReadOnly Property rbn_Main() As DralaLor.rbn_Main
        Get
            Return Me.GetRibbon(Of DralaLor.rbn_Main)()
        End Get
    End Property

    Friend Sub New(ByVal factory As Microsoft.Office.Tools.Ribbon.RibbonFactory)
        MyBase.New(factory)
    End Sub
End Class
