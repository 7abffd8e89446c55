''' <summary>
''' Interaktionslogik für Window1.xaml
''' </summary>
Partial Public Class Window1

End Class
