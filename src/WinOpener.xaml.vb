''' <summary>
''' Interaktionslogik für WinOpener.xaml
''' </summary>
Partial Public Class WinOpener

End Class
