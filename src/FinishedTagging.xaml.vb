' Shows a small WPF window after tagging, with the number of tags in the target file and three
' buttons that each hand off to a shared routine and then close the window. The layout is built in
' code by InitializeComponent, which the constructor must call before it writes the tag count into
' the text block. The window is its own DataContext and raises PropertyChanged on resize, so
' bindings to its derived size properties are refreshed.
Imports System.ComponentModel
Imports System.Runtime.CompilerServices
Imports System.Windows
Imports System.Windows.Controls
Imports Evrinix_Core
Imports Evrinix_Core.Evrinix_Elements
Imports Evrinix_Core.Functions_Application
Imports Evrinix_Core.Variables
Imports DralaLor.C_WordElements
Imports DralaLor.WordFunctions
Imports Excel = Microsoft.Office.Interop.Excel
Imports Word = Microsoft.Office.Interop.Word


Partial Public Class win_FinishedTagging
    Inherits System.Windows.Window
    Implements INotifyPropertyChanged

    Friend WithEvents grid_RegisterSuccess As Grid
    Friend WithEvents tb_TagCount As TextBlock
    Friend WithEvents btn_SaveAndClose As System.Windows.Controls.Button
    Friend WithEvents btn_ReturnToEvrinix As System.Windows.Controls.Button
    Friend WithEvents btn_ContinueTagging As System.Windows.Controls.Button

    ''' <summary>
    ''' Twice the width less 60; for example, a width of 400 gives 740. Bindings learn of changes to
    ''' it only through the width branch of win_SizeChanged.
    ''' </summary>
    Public ReadOnly Property uc_ActualWidthDoubled() As Double
        Get
            Return Me.ActualWidth * 2 - 60
        End Get
    End Property

    Public ReadOnly Property Half_ActualHeight() As Double
        Get
            Return Me.ActualHeight / 2
        End Get
    End Property

    Public ReadOnly Property Half_ActualWidth() As Double
        Get
            Return Me.ActualWidth / 2
        End Get
    End Property

    ' my events
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

#Disable Warning BC42301 ' XML-Kommentar ist unvollständig
    ''' <summary>
    ''' Überwacht die Fenstergröße.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub win_SizeChanged(sender As Object, e As SizeChangedEventArgs) Handles Me.SizeChanged
        'propertychange = Laut WPF binding informieren
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Half_ActualWidth"))
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Half_ActualHeight"))

        ' Only width feeds the doubled value, so a resize that changes only the height skips this
        ' notification.
        If e.WidthChanged Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("uc_ActualWidthDoubled"))
        End If
    End Sub
#Enable Warning BC42301 ' XML-Kommentar ist unvollständig

    Public Sub New(TargetFile As Opened_File, wbEvrinix As Excel.Workbook)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.


        DataContext = Me

        ' If reading the tag list throws, the window still opens, with an empty count.
        Try
            _TargetFile = TargetFile
            _wbEvrinix = wbEvrinix
            ' The integer count is converted to text implicitly; for example, 12 shows as "12".
            tb_TagCount.Text = _TargetFile.GetListOfTags.Count

        Catch ex As Exception

        End Try

    End Sub

    Public Sub InitializeComponent()
        grid_RegisterSuccess = New Grid()
        tb_TagCount = New TextBlock()
        btn_SaveAndClose = New System.Windows.Controls.Button() With {.Content = "Save and Close"}
        btn_ReturnToEvrinix = New System.Windows.Controls.Button() With {.Content = "Return to Evrinix"}
        btn_ContinueTagging = New System.Windows.Controls.Button() With {.Content = "Continue Tagging"}

        For rowIndex As Integer = 0 To 3
            grid_RegisterSuccess.RowDefinitions.Add(New RowDefinition())
        Next

        Grid.SetRow(tb_TagCount, 0)
        Grid.SetRow(btn_SaveAndClose, 1)
        Grid.SetRow(btn_ReturnToEvrinix, 2)
        Grid.SetRow(btn_ContinueTagging, 3)

        grid_RegisterSuccess.Children.Add(tb_TagCount)
        grid_RegisterSuccess.Children.Add(btn_SaveAndClose)
        grid_RegisterSuccess.Children.Add(btn_ReturnToEvrinix)
        grid_RegisterSuccess.Children.Add(btn_ContinueTagging)

        Me.Content = grid_RegisterSuccess
    End Sub

    ''' <summary>
    ''' Each button handler runs its action first and closes the window only after that action
    ''' returns.
    ''' </summary>
    Private Sub btn_SaveAndClose_Click(sender As Object, e As RoutedEventArgs) Handles btn_SaveAndClose.Click
        Public_Methods.SaveAndClose()
        Me.Close()
    End Sub

    Private Sub btn_ReturnToEvrinix_Click(sender As Object, e As RoutedEventArgs) Handles btn_ReturnToEvrinix.Click
        Public_Methods.ReturnToEvrinix()
        Me.Close()
    End Sub

    Private Sub btn_ContinueTagging_Click(sender As Object, e As RoutedEventArgs) Handles btn_ContinueTagging.Click
        Public_Methods.LoadTaskPane_Native()
        Me.Close()
    End Sub

    Private _TargetFile As Opened_File
    Private _wbEvrinix As Excel.Workbook
End Class
