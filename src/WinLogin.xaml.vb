Imports System.Text.RegularExpressions
''' <summary>
''' Interaktionslogik für WinLogin.xaml
''' </summary>
Partial Public Class WinLogin

    ''' <summary>
    ''' One service client serves the whole life of the window. Both login paths use it, and the
    ''' asynchronous path attaches the completion handler by hand instead of through a Handles
    ''' clause.
    ''' </summary>
    Private WithEvents ws_VM As New TordeBexService.MuservSoapClient

    Private Sub Initialisieren()
        Try

            ' Values come from the per-user VB settings store under CG.APPNAME and CG.APPSECTION,
            ' and each default applies on first run.
            txtEmail.Text = GetSetting(CG.APPNAME, CG.APPSECTION, "email", "")
            ' The stored password goes through CG.TextEncode with True, while saving passes False,
            ' so the two calls must stay paired.
            pswKennw.Password = CG.TextEncode(GetSetting(CG.APPNAME, CG.APPSECTION, "password", ""), True)
            Dim isteacher As Boolean = GetSetting(CG.APPNAME, CG.APPSECTION, "teacher", False)
            If isteacher Then rbtLehrer.IsChecked = True

            ' The default of 1 selects rbtRemember1 on a first run. A stored value outside 0 to 2
            ' matches no button and leaves the XAML default.
            Dim iremember As Short = Val(GetSetting(CG.APPNAME, CG.APPSECTION, "dataremember", 1))
            If iremember = 0 Then rbtRemember0.IsChecked = True
            If iremember = 1 Then rbtRemember1.IsChecked = True
            If iremember = 2 Then rbtRemember2.IsChecked = True

            ' A mode not listed in the Select leaves lblInfo unchanged. The value stays in
            ' i_LoginModus, which later decides the second argument to CG.SetData.
            i_LoginModus = CG.GetAppModus()
            Select Case i_LoginModus
                Case LoginModes.OFFLINE_RECORD
                    lblInfo.Text = "Offline: Privater Aufnahmemodus"
                Case LoginModes.ONLINE_GET
                    lblInfo.Text = "Online: Nach neuen Daten suchen"
                Case LoginModes.OFFLINE_PROCESS
                    lblInfo.Text = "Offline: Schülerdaten offline bearbeiten"
                Case LoginModes.ONLINE_POST
                    lblInfo.Text = "Online: Daten weiter bearbeiten und hochladen"
            End Select


            ' Focus goes to the first empty field, so a user with a remembered email and password
            ' lands directly on btnLogin.
            If txtEmail.Text = "" Then
                txtEmail.Focus()
            Else
                If pswKennw.Password = "" Then
                    pswKennw.Focus()
                Else
                    btnLogin.Focus()
                End If

            End If

        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub


    ''' <summary>
    ''' Initialisieren overwrites i_LoginModus from CG.GetAppModus when the window loads, so a value
    ''' set here before the window is shown does not survive.
    ''' </summary>
    Public Property LoginModus() As Short
        Get
            Return i_LoginModus
        End Get
        Set(ByVal value As Short)
            i_LoginModus = value
        End Set
    End Property
    Private i_LoginModus As Short

    Private Function WebServiceCanBeUsed() As Boolean

        ' Only local network availability is checked. A service that cannot be reached still
        ' passes here and is reported later by the call itself.
        If Not My.Computer.Network.IsAvailable Then
            MsgBox("Eine Internetverbindung wird benötigt")
            Return False

        End If

        Return True

    End Function


    ''' <summary>
    ''' Synchronous login: returns the profile count from CG.SetData. It returns 0 when there is no
    ''' network, when the address fails the pattern, or when an exception is caught and shown in
    ''' lblInfo.
    ''' </summary>
    Private Function SetMyProfiles(ByVal email As String, ByVal password As String, ByVal asteacher As Boolean) As Integer

        Dim iProfiles As Integer

        Try

            If Not WebServiceCanBeUsed() Then Return 0

            If Not IsCorrectlyEMailAddress(email) Then
                Return 0

            End If

            lblInfo.Text = "Anmeldung läuft ..."

            ' Lets the label text render before the blocking service call holds the UI thread.
            DoEvents()

            Dim serverData As String = ws_VM.GetAllMyProfiles(email, password, asteacher, CG.ProfileNr)
            ' The second argument is True in every mode except ONLINE_POST.
            iProfiles = CG.SetData(serverData, i_LoginModus <> LoginModes.ONLINE_POST)

            Dim isteacher As Boolean = rbtLehrer.IsChecked
            CG.b_Lehrer = isteacher
            CG.s_MyEmail = email
            CG.s_MyPassw = password
            SaveSetting(CG.APPNAME, CG.APPSECTION, "teacher", CStr(isteacher))

            Dim iremember As Short = 0
            If rbtRemember1.IsChecked Then iremember = 1
            If rbtRemember2.IsChecked Then iremember = 2
            SaveSetting(CG.APPNAME, CG.APPSECTION, "dataremember", CStr(iremember))

            ' Blanking happens after CG has received the real credentials, so only the stored
            ' copies are cleared. Remember 0 saves neither email nor password, 1 saves only the
            ' email, and 2 saves both.
            If iremember < 2 Then password = ""
            If iremember < 1 Then email = ""
            SaveSetting(CG.APPNAME, CG.APPSECTION, "email", email)
            SaveSetting(CG.APPNAME, CG.APPSECTION, "password", CG.TextEncode(password, False))

            lblInfo.Text = "Anmeldung mit " & CStr(iProfiles) & " Profilen abgeschlossen."

            If iProfiles = 0 Then lblInfo.Text = "Anmeldung fehlgeschlagen. Stimmen die Zugangsdaten?"

        Catch ex As Exception

            lblInfo.Text = ex.Message

        End Try

        Return iProfiles

    End Function

    ''' <summary>
    ''' Asynchronous variant: starts the request and returns at once, and the completion handler
    ''' computes the profile count and closes the window. Settings and CG credentials are written
    ''' right after the request starts, before its outcome is known.
    ''' </summary>
    Private Sub SetMyProfilesAsync(ByVal email As String, ByVal password As String, ByVal asteacher As Boolean)

        Try

            If Not WebServiceCanBeUsed() Then Exit Sub
            If Not IsCorrectlyEMailAddress(email) Then Exit Sub

            lblInfo.Text = "Anmeldung läuft ..."

            ws_VM.GetAllMyProfilesAsync(email, password, asteacher, CG.ProfileNr)

            ' Removing before adding keeps exactly one subscription however often the button is
            ' clicked; removing a handler that is not attached does nothing.
            RemoveHandler ws_VM.GetAllMyProfilesCompleted, AddressOf TordeBexService_GetAllMyProfilesCompleted
            AddHandler ws_VM.GetAllMyProfilesCompleted, AddressOf TordeBexService_GetAllMyProfilesCompleted

            Dim isteacher As Boolean = rbtLehrer.IsChecked
            CG.b_Lehrer = isteacher
            CG.s_MyEmail = email
            CG.s_MyPassw = password
            SaveSetting(CG.APPNAME, CG.APPSECTION, "teacher", CStr(isteacher))

            Dim iremember As Short = 0
            If rbtRemember1.IsChecked Then iremember = 1
            If rbtRemember2.IsChecked Then iremember = 2
            SaveSetting(CG.APPNAME, CG.APPSECTION, "dataremember", CStr(iremember))

            If iremember < 2 Then password = ""
            If iremember < 1 Then email = ""
            SaveSetting(CG.APPNAME, CG.APPSECTION, "email", email)
            SaveSetting(CG.APPNAME, CG.APPSECTION, "password", CG.TextEncode(password, False))

        Catch ex As Exception

            lblInfo.Text = ex.Message

        End Try

    End Sub

    Private Sub TordeBexService_GetAllMyProfilesCompleted(ByVal sender As Object, ByVal e As TordeBexService.GetAllMyProfilesCompletedEventArgs)

        ' Error must be checked first, because reading e.Result on a failed call throws from
        ' RaiseExceptionIfNecessary.
        If e.Error IsNot Nothing Then
            lblInfo.Text = e.Error.Message
            Return
        End If
        Dim serverData = e.Result
        Dim iProfiles = CG.SetData(serverData, i_LoginModus <> LoginModes.ONLINE_POST)

        lblInfo.Text = "Anmeldung mit " & CStr(iProfiles) & " Profilen abgeschlossen."

        ' Only a positive count closes the window with DialogResult True; 0 keeps it open with the
        ' failure text.
        If iProfiles > 0 Then
            Me.DialogResult = True
            Me.Close()

        Else
            lblInfo.Text = "Anmeldung fehlgeschlagen. Stimmen die Zugangsdaten?"
        End If

    End Sub

    Private Function IsCorrectlyEMailAddress(ByVal MailAddress As String) As Boolean

        Dim exp As String
        Dim reg As Regex
        Dim m As Match

        ' The pattern needs a local part ending in a letter, digit or underscore, then '@', a
        ' domain part of at least two characters, a dot, and an ending of at least two letters. A
        ' single-character domain before the last dot fails, and so does a one-letter ending.
        exp = "^?[a-zA-Z]?[\w\.-]*[_a-zA-Z0-9]@[a-zA-Z0-9][\w\.-]*[a-zA-Z0-9]\.[a-zA-Z][a-zA-Z\.]*[a-zA-Z]$"
        reg = New Regex(exp)
        m = reg.Match(MailAddress)

        Return m.Success

    End Function

    ''' <summary>
    ''' Runs an empty callback at Background priority, which is lower than rendering, so pending
    ''' layout and render work is processed before Invoke returns.
    ''' </summary>
    Private Sub DoEvents()

        'Application.DoEvents() = VB6
        Me.Dispatcher.Invoke(System.Windows.Threading.DispatcherPriority.Background, New Func(Of Integer)(Function() 0))

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnCancel.Click


    End Sub

    Private Sub btnLogin_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnLogin.Click

        Dim bAsync As Boolean = True

        ' A ProfileNr of -1 is sent as 0.
        If CG.ProfileNr = -1 Then CG.ProfileNr = 0

        If bAsync Then
            SetMyProfilesAsync(txtEmail.Text, pswKennw.Password, rbtLehrer.IsChecked)
        Else
            Dim iProfiles As Integer = SetMyProfiles(txtEmail.Text, pswKennw.Password, rbtLehrer.IsChecked)

            If iProfiles > 0 Then
                'AutoClose Login:
                Me.DialogResult = True
                Me.Close()
            End If

        End If

    End Sub

    Private Sub winLogin_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded

        Initialisieren()

    End Sub
End Class
