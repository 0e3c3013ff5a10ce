Imports System.Windows
Imports System.Windows.Controls

''' <summary>
''' A message window: the text beside a warning ("varovani") or error ("chyba") icon, and one
''' button that closes it. Button2 and Option1 to Option5 are ignored.
''' </summary>
Public Class wpfDialog
    Inherits Window

    ''' <summary>
    ''' Builds the whole window in code, and the caller must show it with ShowDialog, because the
    ''' button sets DialogResult and WPF allows that only on a modal window.
    ''' </summary>
    Public Sub New(ByVal Owner As Window, ByVal Message As String, ByVal Caption As String, ByVal Picture As String, ByVal Button1 As String, ByVal Button2 As String,
                   ByVal Option1 As Boolean, ByVal Option2 As Boolean, ByVal Option3 As String, ByVal Option4 As Integer, ByVal Option5 As Boolean)
        Me.Owner = Owner
        Title = Caption
        SizeToContent = SizeToContent.WidthAndHeight
        ResizeMode = ResizeMode.NoResize
        ' Owner may be Nothing, and then the dialog centres on the screen instead of on its owner.
        WindowStartupLocation = If(Owner Is Nothing, WindowStartupLocation.CenterScreen, WindowStartupLocation.CenterOwner)
        ' Only the exact value "chyba" gives the error icon; any other Picture, including "",
        ' gives the warning icon.
        Dim icon As New Image With {.Width = 32, .Height = 32, .Margin = New Thickness(10), .VerticalAlignment = VerticalAlignment.Top,
            .Source = Interop.Imaging.CreateBitmapSourceFromHIcon(If(Picture = "chyba", Drawing.SystemIcons.Error, Drawing.SystemIcons.Warning).Handle, Int32Rect.Empty, Media.Imaging.BitmapSizeOptions.FromEmptyOptions)}
        Dim button As New Button With {.Content = Button1, .MinWidth = 80, .Margin = New Thickness(10), .HorizontalAlignment = HorizontalAlignment.Right, .IsDefault = True}
        ' Setting DialogResult to True closes the window and makes ShowDialog return True.
        AddHandler button.Click, Sub() DialogResult = True
        Dim text As New TextBlock With {.Text = Message, .TextWrapping = TextWrapping.Wrap, .MaxWidth = 400, .Margin = New Thickness(0, 10, 10, 0)}
        Dim body As New DockPanel
        ' DockPanel docks children in the order they are added, so the button takes the full
        ' bottom strip, the icon the left side, and the text, added last, fills what remains.
        DockPanel.SetDock(button, Dock.Bottom)
        DockPanel.SetDock(icon, Dock.Left)
        body.Children.Add(button) : body.Children.Add(icon) : body.Children.Add(text)
        Content = body
    End Sub
End Class
