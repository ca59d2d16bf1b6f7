Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Animation

Public Module _WPF_Methods

    ''' <summary>
    ''' Shows a guide over the host user control, in place of any guide already there. The host's
    ''' content is a Grid; the guide spans all its rows and columns. Buttons given as Nothing are
    ''' left out.
    ''' </summary>
    Public Sub DynamicGuide_Load(Host As UserControl, Title As String, Message As String, Footer As String, ImagePath As String,
                                 Button1 As uc_DynamicGuide.DynamicButton, Button2 As uc_DynamicGuide.DynamicButton,
                                 Button3 As uc_DynamicGuide.DynamicButton, Button4 As uc_DynamicGuide.DynamicButton,
                                 Button5 As uc_DynamicGuide.DynamicButton)

        DynamicGuide_Unload(Host)
        Dim Content = CType(Host.Content, Grid)
        Dim Guide As New uc_DynamicGuide(Title, Message, Footer, ImagePath, {Button1, Button2, Button3, Button4, Button5})
        Grid.SetRowSpan(Guide, Math.Max(1, Content.RowDefinitions.Count))
        Grid.SetColumnSpan(Guide, Math.Max(1, Content.ColumnDefinitions.Count))
        Content.Children.Add(Guide)

    End Sub

    Public Sub DynamicGuide_Unload(Host As UserControl)

        Dim Content = CType(Host.Content, Grid)
        For Each Guide In Content.Children.OfType(Of uc_DynamicGuide).ToList
            Content.Children.Remove(Guide)
        Next

    End Sub

    ''' <summary>
    ''' Flashes each element given (Nothing is skipped) the given number of times within the given
    ''' milliseconds.
    ''' </summary>
    Public Sub CallAttentionTo(Element1 As UIElement, Element2 As UIElement, Element3 As UIElement, Times As Integer, Milliseconds As Integer)

        For Each Element In {Element1, Element2, Element3}.Where(Function(E) E IsNot Nothing)
            Dim Flash As New DoubleAnimation(1, 0.2, New Duration(TimeSpan.FromMilliseconds(Milliseconds / Times / 2))) With
                {.AutoReverse = True, .RepeatBehavior = New RepeatBehavior(Times)}
            Element.BeginAnimation(UIElement.OpacityProperty, Flash)
        Next

    End Sub

End Module
