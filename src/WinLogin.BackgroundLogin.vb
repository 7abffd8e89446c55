Imports System
Imports System.IO.IsolatedStorage
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Security.Cryptography
Imports System.Text.Encoding
Imports MyMusicLessons.TordeBexService
Imports System.Windows
Imports System.Windows.Input


Partial Public Class WinLogin

    Dim clientSvc As TordeBexService.MuservSoapClient
    ''' <summary>
    ''' SimpleBG.DoBackGround sets InstrInfo from the worker thread: "" on failure, otherwise the
    ''' profile number, " - " and the student data text.
    ''' </summary>
    Public InstrInfo As String


    ''' <summary>
    ''' The handler is attached before ExecuteAsync so that the result raised on the worker thread
    ''' is not missed. The button stays disabled until Aftermylogin enables it again on the UI
    ''' thread.
    ''' </summary>
    Private Sub btOK_Click(sender As Object, e As EventArgs)
        Dim asyncloginst As New Background.SimpleBG
        asyncloginst.m_dialogowner = Me
        AddHandler asyncloginst.TriggerEvent, AddressOf Dialogfinished_login

        asyncloginst.ExecuteAsync()

        btnLogin.IsEnabled = False
    End Sub


    Delegate Sub AfterloginDelegate(ByVal msg As String, ByVal win As WinOpener, ByVal login As WinLogin)
    Delegate Sub AftermyWin(ByVal msg As String, ByVal win As WinOpener, ByVal login As WinLogin)

    ''' <summary>
    ''' Off the window's dispatcher thread, this queues itself there without waiting. On that thread
    ''' it shows the opener, hands over the login window's Tag and closes the login window.
    ''' </summary>
    Private Sub StartmyWin(ByVal msg As String, ByVal win As WinOpener, ByVal login As WinLogin)
        If Not win.Dispatcher.CheckAccess Then
            Dim d As New AftermyWin(AddressOf StartmyWin)
            win.Dispatcher.BeginInvoke(d, New Object() {msg, win, login})
        Else
            win.Show()
            win.Tag = login.Tag
            login.Close()

        End If
    End Sub
    ''' <summary>
    ''' The first call comes from the worker thread. Dispatcher.Invoke runs the method again on the
    ''' UI thread and blocks the worker until it finishes, and then the worker call returns. Only
    ''' the exact text "Login okay" from DoBackGround opens the next window.
    ''' </summary>
    Private Sub Aftermylogin(ByVal msg As String, ByVal win As WinOpener, ByVal login As WinLogin)
        If btnLogin.Dispatcher.CheckAccess = True Then
            lblInfo.Text = msg
            btnLogin.IsEnabled = True
        Else
            'wird von einem anderen Thread aufgerufen
            Dim d As New AfterloginDelegate(AddressOf Aftermylogin)
            btnLogin.Dispatcher.Invoke(d, New Object() {msg, win, login})
            Return
        End If
        If msg = "Login okay" Then
            ' This must run on the UI thread, because My.Windows is per thread and later reads on
            ' the UI thread would not see a value stored from the worker.
            My.Windows.m_WinOpener = win

            StartmyWin(msg, win, login)
        End If
    End Sub

    ''' <summary>
    ''' This runs on the worker thread that raised TriggerEvent.
    ''' </summary>
    Private Sub Dialogfinished_login(sender As Object, evt As Background.Simple_BEventArgs)
        Aftermylogin(evt.msg, evt.dialog, evt.login)
    End Sub

    Private Sub WinLogin_Initialized(sender As Object, e As EventArgs)

    End Sub

    Private Sub txtEmail_PreviewKeyDown(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            pswKennw.Focus()
        End If
    End Sub

    Private Sub pswKennw_PreviewKeyDown(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            rbtSchueler.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Enter moves from the e-mail box to the password box, then to the radio button, and then
    ''' starts the login exactly as a click would.
    ''' </summary>
    Private Sub rbtSchueler_PreviewKeyDown(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            btnLogin.Focus()
            btOK_Click(Me, New EventArgs)
        End If
    End Sub
End Class

#Region "asynchronous login"
Module ConnectandOpentdb

    Function NewClient() As TordeBexService.MuservSoapClient
        Return New TordeBexService.MuservSoapClient
    End Function

    ''' <summary>The salt kept in isolated storage, "" where none is kept.</summary>
    Function ReadSalt() As String
        Using store As IsolatedStorageFile = IsolatedStorageFile.GetUserStoreForAssembly()
            If Not store.FileExists("salt") Then Return ""
            Using stream As New IsolatedStorageFileStream("salt", IO.FileMode.Open, store)
                Return CStr(New BinaryFormatter().Deserialize(stream))
            End Using
        End Using
    End Function

    ''' <summary>Hex MD5 of the text's UTF-8 bytes.</summary>
    Function asMD5(text As String) As String
        Using md5Hash As MD5 = MD5.Create()
            ' BitConverter.ToString gives hyphen-separated hex pairs; removing the hyphens and
            ' lowering the case leaves 32 lowercase hex digits.
            Return BitConverter.ToString(md5Hash.ComputeHash(UTF8.GetBytes(text))).Replace("-", "").ToLower()
        End Using
    End Function
End Module
#End Region

Namespace Background
Public Class Simple_BEventArgs
    Inherits EventArgs
    Public msg As String
    Public dialog As WinOpener
    Public login As WinLogin

    Public Sub New(ByVal msg As String, ByVal dialog As WinOpener, ByVal login As WinLogin)
        Me.msg = msg
        Me.dialog = dialog
        Me.login = login

    End Sub
End Class


Public Class SimpleBG

    Delegate Sub SimpleBGDelegate()

    Public Event TriggerEvent As EventHandler(Of Simple_BEventArgs)

    Public m_dialogowner As WinLogin
    ''' <summary>
    ''' The field initializer runs when btOK_Click constructs SimpleBG on the UI thread, so this
    ''' window belongs to the UI dispatcher, and StartmyWin relies on that.
    ''' </summary>
    Dim winOeffnen As New WinOpener()
    Dim msgx As String
    Public Sub DoBackGround()
        Try
            winOeffnen.clientSvc = ConnectandOpentdb.NewClient()


            Dim mypw As String
            ' The controls belong to the UI thread, so their values are read through
            ' Dispatcher.Invoke, which blocks the worker until the UI thread answers.
            Dim myemail As String = m_dialogowner.Dispatcher.Invoke(Function() m_dialogowner.txtEmail.Text)

            Dim mySALT As String
            mySALT = ConnectandOpentdb.ReadSalt()

            ' The hash covers the password followed by the stored salt. Without a salt file,
            ' ReadSalt gives "", and the hash is that of the password alone.
            mypw = ConnectandOpentdb.asMD5(m_dialogowner.Dispatcher.Invoke(Function() m_dialogowner.pswKennw.Password) + mySALT)
            Dim iProfDetailNr As Integer = 0 'Startwert, falls es zu einem Fehler kommt bleibt das Programm auf der Anmeldeseite
            Try    'prüfe ob die Serververbindung funktionert
                iProfDetailNr = winOeffnen.clientSvc.GetAllMyProfiles(myemail, mypw, False, 1) 'get last chosen lesson
            Catch ex As Exception When TypeOf ex Is ServiceModel.CommunicationException OrElse TypeOf ex Is TimeoutException
                ' fehler im Verbindungsaufbau: weiter zum äußeren Catch, die login-seite bleibt offen
                Throw
            Catch
                ' andere Fehler: iProfDetailNr bleibt 0, die login-seite bleibt offen
            End Try

            Debug.Print("iProfDetailNr =" + CStr(iProfDetailNr))
            m_dialogowner.InstrInfo = ""
            msgx = ""
            ' A result of 0 left by a swallowed error also counts as refused here.
            If iProfDetailNr < 1 Then  'user oder Passwort falsch
                msgx = "User or Password not authorized"
            Else
                Dim schuelerDaten = winOeffnen.clientSvc.GetSchuelerDaten(myemail, mypw, False, iProfDetailNr) 'get last chosen lesson

                m_dialogowner.InstrInfo = iProfDetailNr & " - " & schuelerDaten

                'erstmal alles auf englisch
                msgx = "Login okay"
            End If

            ' The event is raised on the worker thread, so every handler has to marshal to the UI
            ' thread itself.
            RaiseEvent TriggerEvent(Me, New Simple_BEventArgs(msgx, winOeffnen, m_dialogowner))
        Catch
            m_dialogowner.InstrInfo = ""
            RaiseEvent TriggerEvent(Me, New Simple_BEventArgs("Service at Metanet down", winOeffnen, m_dialogowner))
        End Try

    End Sub

    ''' <summary>
    ''' Nothing waits for DoBackGround or calls EndInvoke. The outcome comes back only through
    ''' TriggerEvent, and DoBackGround catches the exceptions of its own body.
    ''' </summary>
    Public Sub ExecuteAsync()
        Dim backgroundWork As New SimpleBGDelegate(AddressOf DoBackGround)
        backgroundWork.BeginInvoke(Nothing, Nothing)
    End Sub

End Class
End Namespace
