' Gives shared, static access to the add-in object, its Word application factory and its ribbon
' collection, compiled only when neither symbol in the directive is defined. ThisAddIn and Factory
' are write-once: the first assignment is stored and any later one throws NotSupportedException.
' Ribbons is created lazily from Factory, so Factory has to be set before Ribbons is first read.
#If Not BuildingInEvrinix AndAlso Not ExcludeFromEvrinix Then
<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "16.0.0.0")> _
Partial Friend NotInheritable Class Globals

    Private Shared _ThisRibbonCollection As ThisRibbonCollection

    ''' <summary>
    ''' Private, so no instance can be created from outside the class.
    ''' </summary>
    Private Sub New()
        MyBase.New()
    End Sub

    Friend Shared Property ThisAddIn() As ThisAddIn
        Get
            Return _ThisAddIn
        End Get
        Set(value As ThisAddIn)
            If _ThisAddIn Is Nothing Then
                _ThisAddIn = value
            Else
                Throw New System.NotSupportedException()
            End If
        End Set
    End Property

    Friend Shared Property Factory() As Global.Microsoft.Office.Tools.Word.ApplicationFactory
        Get
            Return _factory
        End Get
        Set(value As Global.Microsoft.Office.Tools.Word.ApplicationFactory)
            If _factory Is Nothing Then
                _factory = value
            Else
                Throw New System.NotSupportedException()
            End If
        End Set
    End Property

    Friend Shared ReadOnly Property Ribbons() As ThisRibbonCollection
        Get
            If _ThisRibbonCollection Is Nothing Then
                _ThisRibbonCollection = New ThisRibbonCollection(Globals.Factory.GetRibbonFactory())
            End If

            Return _ThisRibbonCollection
        End Get
    End Property

End Class
#End If
