Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.Windows.Media.Imaging

''' <summary>
''' A guide panel: title, message, image and footer, with a button for each DynamicButton.
''' </summary>
Public Class uc_DynamicGuide
    Inherits UserControl

    ''' <summary>
    ''' A guide button: its caption, and what clicking it runs.
    ''' </summary>
    Public Class DynamicButton

        Public ReadOnly Caption As String
        Public ReadOnly Action As System.Action

        Public Sub New(Caption As String, Action As System.Action)
            Me.Caption = Caption
            Me.Action = Action
        End Sub

    End Class

    ''' <summary>
    ''' ImagePath is a pack path such as "/Assembly;component/Resources/Image.png".
    ''' </summary>
    Public Sub New(Title As String, Message As String, Footer As String, ImagePath As String, Buttons As IEnumerable(Of DynamicButton))

        Dim Panel As New StackPanel With {.Margin = New Thickness(8)}
        Panel.Children.Add(New TextBlock With {.Text = Title, .FontWeight = FontWeights.Bold})
        Panel.Children.Add(New TextBlock With {.Text = Message, .TextWrapping = TextWrapping.Wrap})
        Panel.Children.Add(New Image With {.Source = New BitmapImage(New Uri("pack://application:,,," & ImagePath)), .MaxHeight = 120})
        Panel.Children.Add(New TextBlock With {.Text = Footer})
        For Each Item In Buttons.Where(Function(B) B IsNot Nothing)
            Dim Button As New Button With {.Content = Item.Caption, .Margin = New Thickness(0, 4, 0, 0)}
            AddHandler Button.Click, Sub() Item.Action()
            Panel.Children.Add(Button)
        Next
        Content = New Border With {.Child = Panel, .Background = Brushes.White, .BorderBrush = Brushes.Gray, .BorderThickness = New Thickness(1)}
        VerticalAlignment = VerticalAlignment.Bottom

    End Sub

End Class
