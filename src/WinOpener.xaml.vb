''' <summary>
''' Interaktionslogik für WinOpener.xaml
''' </summary>
Partial Public Class WinOpener

    Public clientSvc As TordeBexService.MuservSoapClient

End Class
