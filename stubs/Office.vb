' Stand-in for Microsoft.Office.Core, Office's shared types: Office is not on this machine and no
' registry serves it. The enumerations' members that the code names, and the list of loaded add-ins.
Namespace Microsoft.Office.Core

    Public Enum MsoShapeType
        msoTextBox = 17
    End Enum

    Public Enum RibbonControlSize
        RibbonControlSizeLarge = 1
    End Enum

    ''' <summary>The loaded add-ins by name; the host adds each one it loads.</summary>
    Public Class COMAddIns
        Inherits Dictionary(Of String, COMAddIn)
    End Class

    Public Class COMAddIn
        ''' <summary>What the add-in's RequestComAddInAutomationService gave.</summary>
        Public [Object] As Object
    End Class

End Namespace
