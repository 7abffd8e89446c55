Option Explicit On

Imports System.IO
Imports System.Threading
Imports System.Windows
Imports System.Windows.Data
Imports MyMusicLessons.TordeBexService
Imports Microsoft.Expression.Encoder
Imports Microsoft.Expression.Encoder.Devices
Imports System.ComponentModel
Imports System.Windows.Threading
Imports System.Text

''' <summary>
''' Main window of a lesson-video program. It records webcam video through an Expression Encoder
''' based webcam control and plays videos in the Player media element. It keeps a per-student lesson
''' log as HTML in the embedded browser and exchanges videos with a SOAP web service on two
''' background workers. Shared state lives in CG fields: the profile index (-1 means local private
''' mode), the student list tSchueler, the current student index and the folder paths. On startup,
''' Loaded sets up folders, settings and devices, then shows the login dialog, which may start an
''' upload or download chain. Each completed transfer starts the next pending one, and a single
''' DispatcherTimer drives the slider, the recording blink and the record countdown according to
''' i_PlayRecMode.
''' </summary>
Public Class MainWindow

    ''' <summary>
    ''' Created in code rather than XAML. MainWindow_Initialized binds its device properties, and
    ''' WebcamInit configures it and places it into ContentControl1.
    ''' </summary>
    Private webCamCtrl As New WebcamControl.Webcam
    ''' <summary>
    ''' Runs Upload_DoWork off the UI thread. Upload writes the student index into
    ''' CG.i_AktSchuelerUploadNr before starting it, and Upload_Completed calls Upload again for the
    ''' next pending entry.
    ''' </summary>
    Private WithEvents bw_Upload As New BackgroundWorker
    ''' <summary>
    ''' Counterpart of bw_Upload. Download passes the student index through
    ''' CG.i_AktSchuelerDownloadNr, and Download_Completed chains to the next pending download.
    ''' </summary>
    Private WithEvents bw_Download As New BackgroundWorker
    ''' <summary>
    ''' Shared by playback and recording. Its meaning and interval follow i_PlayRecMode: 250 ms for
    ''' the timeline slider and the recording blink, 1000 ms for the record countdown.
    ''' </summary>
    Private WithEvents timPlayRecControll As DispatcherTimer
    ''' <summary>
    ''' Read on every tick by PlayerTimer_Tick. SetPlayerMode writes 0 to 2 and StartRecord writes 3
    ''' or 4.
    ''' </summary>
    Private i_PlayRecMode As Short                          '0=none / 1=Player  / 2=Pause / 3=Record / 4=Wait
    ''' <summary>
    ''' In mode 4 it holds the countdown seconds left. In mode 3 it starts at 0 and drops by one per
    ''' 250 ms tick, so it measures recording length as a negative count.
    ''' </summary>
    Private i_RecTimerTicks As Short
    ''' <summary>
    ''' Raised while the timer copies the playback position into timelineSlider, so
    ''' SeekToMediaPosition does not seek the player to the value just read from it.
    ''' </summary>
    Private b_NoEvent As Boolean

    ''' <summary>
    ''' The combo boxes hold the device name strings added by FindDevices, so each SelectedValue
    ''' hands a name straight to the webcam control. WebcamInit later selects index 0 in both lists
    ''' to pick the first devices through these bindings.
    ''' </summary>
    Private Sub MainWindow_Initialized(sender As System.Object, e As System.EventArgs) Handles Me.Initialized
        'Manche Binding-Einstellungen sind im XAML nicht oder nur schwer möglich...
        webCamCtrl.SetBinding(WebcamControl.Webcam.VideoDeviceProperty,
                       New Binding("SelectedValue") With {.Source = VidDvcsComboBox})
        webCamCtrl.SetBinding(WebcamControl.Webcam.AudioDeviceProperty,
                       New Binding("SelectedValue") With {.Source = AudDvcsComboBox})
    End Sub

    Private Sub Initialisieren(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        ' The timer is created already enabled at 500 ms. While i_PlayRecMode is still 0, its
        ' ticks fall through to Case Else until playback or recording changes the mode.
        timPlayRecControll = New DispatcherTimer
        timPlayRecControll.Interval = TimeSpan.FromMilliseconds(500)
        timPlayRecControll.IsEnabled = True

        ' WinOpener is shown while folders, stored settings and devices are prepared. It is closed
        ' before the modal login dialog appears.
        Dim winLoaded As New WinOpener
        winLoaded.Show()

        'Ordner-Struktur und webCamCtrl neu anlegen
        CheckOrCreateFolders()
        ' CheckOrCreateFolders must come first because it fills CG.s_MainFolderPath,
        ' s_DataFolderPath and s_VideoFolderPath, which WebcamInit and all later file operations
        ' read.
        GetData()

        WebcamInit()

        winLoaded.Close()

        'TordeBex-Mitglied einloggen
        Login()
        'Browser-Vorschau aufbauen
        BrowserVorschau()

    End Sub

    Private Sub MainWindow_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Local data is saved on every close attempt, even one that is cancelled below.
        CG.SaveLocalData()
        If CG.NeededUploads = 0 Then Exit Sub
        Dim res As MsgBoxResult = MsgBox("Sollen die lokalen Daten nun zum TordeBex-Server hochgeladen werden?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, "Upload")
        ' Yes and Cancel both keep the window open. Yes starts the asynchronous upload chain, so
        ' the window must be closed again afterwards; No closes without uploading.
        If res = MsgBoxResult.Cancel Or res = MsgBoxResult.Yes Then e.Cancel = True
        If res = MsgBoxResult.Yes Then Upload()
    End Sub


    ''' <summary>
    ''' Reads the login email, the password (passed through CG.TextEncode with True) and the teacher
    ''' flag from the registry settings of CG.APPNAME/APPSECTION, then loads local data and
    ''' refreshes the lists. Any exception is only shown, and startup continues with whatever was
    ''' loaded.
    ''' </summary>
    Private Sub GetData()
        Try
            CG.s_MyEmail = GetSetting(CG.APPNAME, CG.APPSECTION, "email", "")
            CG.s_MyPassw = CG.TextEncode(GetSetting(CG.APPNAME, CG.APPSECTION, "password", ""), True)
            ' The setting is stored as text. With implicit conversion, "True"/"False" becomes a
            ' Boolean, and a missing value falls back to False.
            CG.b_Lehrer = GetSetting(CG.APPNAME, CG.APPSECTION, "teacher", "False")
            CG.LoadLocalData()
            'Profile und Schueler synchronisieren
            UpdateProfAndSchuelerData()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Needs the paths from CG.CheckOrCreateFolders. Fills both device lists, sets WMV recording
    ''' and JPEG stills on the control, shows the control, and selects the first entry of each list
    ''' so the bindings from MainWindow_Initialized assign the devices.
    ''' </summary>
    Private Sub WebcamInit()
        FindDevices()
        Dim s_VideoFolder As String = CG.s_VideoFolderPath
        Dim s_ImageFolder As String = CG.s_VideoFolderPath
        'Create new directories if and when needed
        If Not Directory.Exists(s_VideoFolder) Then
            Directory.CreateDirectory(s_VideoFolder)
        End If

        If Not Directory.Exists(s_ImageFolder) Then
            Directory.CreateDirectory(s_ImageFolder)
        End If
        'This sets the +new video+ path to the folder
        webCamCtrl.VideoDirectory = s_VideoFolder
        'This is the format of the video that is recorded
        webCamCtrl.VidFormat = WebcamControl.VideoFormat.WMV
        'This configures the path to the file that video is being recorded TO
        webCamCtrl.VideoFile = CG.s_VideoFolderPath & "\Temp.wmv"
        'This sets the current path to images
        webCamCtrl.ImageDirectory = s_ImageFolder
        'This sets the current picture format
        webCamCtrl.PictureFormat = System.Drawing.Imaging.ImageFormat.Jpeg

        'Load the configured webcam object in
        ContentControl1.Content = webCamCtrl

        'Von den gefundenen Geräten immer das erste wählen....
        VidDvcsComboBox.SelectedIndex = 0
        AudDvcsComboBox.SelectedIndex = 0
    End Sub

    Private Sub FindDevices()
        ' Only device names go into the combo boxes. The bindings pass these names to the control,
        ' so the lists hold no EncoderDevice objects.
        Dim VDevices As Collections.ObjectModel.Collection(Of EncoderDevice) = EncoderDevices.FindDevices(EncoderDeviceType.Video)
        Dim vDvc As EncoderDevice
        Dim aDevices As Collections.ObjectModel.Collection(Of EncoderDevice) = EncoderDevices.FindDevices(EncoderDeviceType.Audio)
        Dim aDvc As EncoderDevice

        For Each vDvc In VDevices
            VidDvcsComboBox.Items.Add(vDvc.Name)
        Next

        For Each aDvc In aDevices
            AudDvcsComboBox.Items.Add(aDvc.Name)
        Next

        ' A missing camera or microphone only produces a message; startup goes on with an empty
        ' list.
        If VidDvcsComboBox.Items.Count = 0 Then MsgBox("Es ist keine Kamera angeschlossen.")
        If AudDvcsComboBox.Items.Count = 0 Then MsgBox("Es ist kein Mikrofon angeschlossen.")
    End Sub

    ''' <summary>
    ''' Sets the three folder paths in CG and creates each folder only when missing, so existing
    ''' data under Documents\MyMusicLessons stays untouched on later starts.
    ''' </summary>
    Private Sub CheckOrCreateFolders()
        'Ordnerstruktur: ../Meine Dokumente/MyMusicLessons/data und /MyMusicLessons/Videos
        '/data = Zentrales Verzeichnis der lokal gespeicherten Schülerdaten und Einstellungen...

        CG.s_MainFolderPath = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\MyMusicLessons"
        Dim projektverzeichnis As New DirectoryInfo(CG.s_MainFolderPath)

        'Hauptordner erstellen wenn er noch nicht existiert
        If Not projektverzeichnis.Exists Then projektverzeichnis.Create()

        CG.s_DataFolderPath = CG.s_MainFolderPath & "\data"
        projektverzeichnis = New DirectoryInfo(CG.s_DataFolderPath)
        'Daten-Ordner erstellen wenn er noch nicht existiert
        If Not projektverzeichnis.Exists Then projektverzeichnis.Create()
        'Vorlage des Protokolls aus dem Programmordner übernehmen, wenn sie fehlt
        If Not File.Exists(CG.s_DataFolderPath & "\HTMLTemplate.htm") Then
            ' The log template is copied from the program folder only when the data folder lacks
            ' it, so an edited copy there is kept. CreateTempHtml reads this copy on every page
            ' build.
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "HTMLTemplate.htm"), CG.s_DataFolderPath & "\HTMLTemplate.htm")
        End If

        CG.s_VideoFolderPath = CG.s_MainFolderPath & "\Videos"
        projektverzeichnis = New DirectoryInfo(CG.s_VideoFolderPath)
        'Video-Ordner erstellen wenn er noch nicht existiert
        If Not projektverzeichnis.Exists Then projektverzeichnis.Create()

        ' Matches the WMV format given to the webcam control in WebcamInit.
        CG.s_VideoFormat = "wmv"
    End Sub


    ''' <summary>
    ''' Concatenates year, month, day, hour, minute and second, each padded by "00" to at least two
    ''' digits. A four-digit year gives a 14-digit stamp that sorts in time order.
    ''' </summary>
    Private Function GetTimeStamp() As String
        Dim tmpDate As DateTime = Now()
        GetTimeStamp = String.Concat(tmpDate.Year.ToString("00"), tmpDate.Month.ToString("00"), tmpDate.Day.ToString("00"), _
                                     tmpDate.Hour.ToString("00"), tmpDate.Minute.ToString("00"), tmpDate.Second.ToString("00"))
    End Function

    Private Sub Test1()
        OpenTordeBex()
    End Sub

    'Ablauf beim Privatmodus An/Aus
    Private Sub PrivatModusAnAus()
        ' Data is saved before the switch because the ServerSynch setter loads another profile's
        ' student file through SetProfileNr.
        CG.SaveLocalData()
        ' Toggling ServerSynch moves between profile 0 (server mode) and profile -1 (private
        ' mode).
        If ServerSynch Then
            ServerSynch = False
        Else
            ServerSynch = True
        End If
        UpdateProfAndSchuelerData()
    End Sub


    ''' <summary>
    ''' Shows the modal login dialog. A Nothing result, from closing without a choice, counts as
    ''' False in the If below.
    ''' </summary>
    Private Sub Login()
        Dim nDiag As New WinLogin
        nDiag.Topmost = True
        Dim res As Boolean? = nDiag.ShowDialog
        Dim aktSchueler As SchuelerDatenType
        If res Then
            CG.i_AppModus = nDiag.LoginModus
            ' After a successful login, private mode (-1) is left for the first profile. An
            ' existing profile choice is kept.
            If CG.ProfileNr = -1 Then CG.ProfileNr = 0
            'Alles lokal sichern bevor neue Daten upgeloadet werden...
            CG.SaveLocalData()

            'Profile abrufen und die aktuelle auslesen
            UpdateProfAndSchuelerData()

            ' Neue Schüler-Daten einlesen wenn GastModus: Dann EINEN NEUEN SCHÜLER ZUM DOWNLOAD HOLEN
            If CG.i_AppModus = LoginModes.ONLINE_GET Then Download()
            'Beim BESCHÄNKTEN Modus direkt Upload durchführen (egal ob neuer Schueler oder nicht)...
            If CG.i_AppModus = LoginModes.ONLINE_POST Then UploadAufNachfrage()
        Else
            'Eine fehlgeschlagene Anmeldung hat die Listen geleert: lokale Daten neu einlesen
            If CG.tSchueler Is Nothing Then
                CG.SaveLocalData()
                CG.LoadLocalData()
            End If
            aktSchueler = CG.AktSchueler
            ' A current student with iID 0 is the empty placeholder, so the window falls back to
            ' private profile -1 and refreshes the lists.
            If aktSchueler.iID = 0 Then
                CG.ProfileNr = -1
                UpdateProfAndSchuelerData()
            End If
        End If

    End Sub


    'Neue Schüler auf betreffendes Profil-Schueler setzen
    Private Sub SetProfileNr(ByVal nr As Integer)
        ' Maps the profile index to that profile's iID. Index -1 or out of range keeps 0, so
        ' private mode uses data\s_0.dat; for example, nr 1 with tMyProfs(1).iID 17 reads
        ' data\s_17.dat.
        Dim id As Integer = 0
        'Einstellungen anpassen... -1 default und wenn mehrere Profile, dann default -1...
        If nr > -1 AndAlso nr <= UBound(CG.tMyProfs) Then id = CG.tMyProfs(nr).iID

        Dim filename As String = CG.s_DataFolderPath & "\s_" & id & ".dat"

        If Not IO.File.Exists(filename) Then
            ' Appending an empty string creates the file when missing, so the ReadAllText below
            ' cannot fail and an empty text reaches CG.SetSchueler.
            IO.File.AppendAllText(filename, "")
        End If

        'Profil-Schueler aktualisieren
        Dim rawData As String = IO.File.ReadAllText(filename, System.Text.Encoding.Default)

        CG.SetSchueler(rawData)

        ' The chosen profile index is stored in the registry settings under "profnr".
        SaveSetting(CG.APPNAME, CG.APPSECTION, "profnr", nr)
        UpdateProfAndSchuelerData()
        CG.ProfileNr = nr
        ' After a profile switch, the first student of the newly loaded list becomes current.
        CG.SchuelerNr = 0
    End Sub


    'Hilfs-Property
    Private Property ServerSynch As Boolean
        Get
            ' Private mode is represented only by ProfileNr = -1. Any index of 0 or more means the
            ' window works with the server.
            Return CG.ProfileNr > -1
        End Get
        Set(ByVal value As Boolean)
            ' Setting True always selects profile 0, not the profile chosen before private mode
            ' was entered.
            If value = True Then SetProfileNr(0) Else SetProfileNr(-1)
        End Set
    End Property

    Private Sub FillListProfiles()
        Dim i As Integer
        ' Rebuilds the profile list from CG.tMyProfs. When that array is Nothing, the box stays
        ' empty.
        cboProfiles.Items.Clear()

        If CG.tMyProfs IsNot Nothing Then
            For i = 0 To UBound(CG.tMyProfs)
                cboProfiles.Items.Add(CG.tMyProfs(i))
            Next

            ' This raises cboProfiles_SelectionChanged, which returns at once because the index
            ' already equals CG.ProfileNr. A ProfileNr of -1 leaves nothing selected.
            cboProfiles.SelectedIndex = CG.ProfileNr
        End If

    End Sub

    Private Sub FillListSchueler()
        Dim i As Integer

        cboSchueler.Items.Clear()
        'Array evtl. aktualsieren
        CG.UpdateSchuelerPhasen()
        ' A Nothing list leaves the box empty. So does a list of one entry with iID 0, the
        ' placeholder checked next.
        If CG.tSchueler Is Nothing Then Exit Sub

        'nur Ausgabe wenn mehr als Leer-Item-Position vorhanden
        If UBound(CG.tSchueler) = 0 And CG.tSchueler(0).iID = 0 Then Exit Sub

        For i = 0 To UBound(CG.tSchueler)
            cboSchueler.Items.Add(CG.tSchueler(i))
        Next

        ' This raises cboSchueler_SelectionChanged, whose UpdateAktSchueler call returns early
        ' because the index equals CG.SchuelerNr. UpdateProfAndSchuelerData forces the display
        ' update afterwards.
        cboSchueler.SelectedIndex = CG.SchuelerNr
    End Sub

    ''' <summary>
    ''' Makes student nr current and refreshes the info label, the mode-dependent visibility, the
    ''' remarks box and the browser preview. It does nothing when nr is already current, unless
    ''' immer is True.
    ''' </summary>
    Private Sub UpdateAktSchueler(nr As Integer, Optional immer As Boolean = False)

        Dim lfdnrInfo As String

        'Update überflüssig
        If CG.SchuelerNr = nr And Not immer Then Exit Sub

        'Aktuellen Schüler aktualisieren
        CG.SchuelerNr = nr

        ' Shows the entry's own number against the local counter. For example, iLfdNr 3 and
        ' LfdNrLocal 5 give " Lfd-Nr: 3 / 5".
        lfdnrInfo = " Lfd-Nr: " & CG.AktSchueler.iLfdNr _
                    & " / " & CG.LfdNrLocal(CG.AktSchueler.iID)

        ' Private mode hides the profile and student selectors. Normal mode shows the student
        ' expander only to teachers (CG.b_Lehrer).
        If CG.IsPrivateMode Then
            'Privat-Modus
            mnuPrivatModus.IsChecked = True

            lblInfo2.Text = "Privatmodus" & lfdnrInfo
            cboProfiles.Visibility = Visibility.Collapsed
            expSchueler.Visibility = Visibility.Collapsed
        Else
            'Normal-Modus
            mnuPrivatModus.IsChecked = False

            lblInfo2.Text = "Schüler-ID: " & CG.SchuelerID & lfdnrInfo
            cboProfiles.Visibility = Visibility.Visible
            If CG.b_Lehrer Then
                expSchueler.Visibility = Visibility.Visible
                expSchueler.IsExpanded = True
            Else
                expSchueler.IsExpanded = False
                expSchueler.Visibility = Visibility.Collapsed
            End If
        End If

        'evtl. abgespeicherte Bemerkungen anzeigen...
        txtBemerkungen.Text = CG.AktSchueler.sMsg

        ' The preview depends on the current student, so it is rebuilt on every switch.
        BrowserVorschau()

    End Sub


    ''' <summary>
    ''' Central refresh after any change to CG's lists or indices. The order matters: profiles, then
    ''' the students of the current profile, then a forced display update for CG.SchuelerNr.
    ''' </summary>
    Private Sub UpdateProfAndSchuelerData()
        'Profile neu einlesen (Verweis oder nicht auf Server hängt von Privatmodus ab)
        FillListProfiles()
        'Schüler des aktuellen Profils auflisten
        FillListSchueler()

        'nur Anzeige-Update
        UpdateAktSchueler(CG.SchuelerNr, True)
    End Sub


    Private Sub Window_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded

    End Sub


    ' ===== Diverse Buttons
    ' ----- Recorder/Player-Auswahl
    Private Sub SwitchRecordPlayMode()

        Dim bRecordRestart As Boolean

        ' IsCapturing decides the direction. A running camera view means the recorder is shown and
        ' the player comes next; otherwise the recorder is opened.
        If webCamCtrl.IsCapturing Then
            ' --> Wechselt von Aufnahme-Modus zu Wiedergabe-Modus <--

            If webCamCtrl.IsRecording Then
                'Die Aufnahme beenden....
                webCamCtrl.StopRecording()
                ' Set only when a recording was really running, so only then is the new file
                ' played back below.
                bRecordRestart = True
            End If

            'Die Kameraanzeige und den Zähler stoppen...
            webCamCtrl.StopCapture()

            'Oberfläche: FrontEnd zurücksetzen....
            cntRecorder.Visibility = Visibility.Collapsed
            cntPlayer.Visibility = Visibility.Visible
            expKommentar.IsExpanded = True
            btnShowVideo.IsEnabled = True
            btnSendVideo.IsEnabled = True

            ' VideoFile holds the bare name set when record mode was entered, and PlayVideo
            ' prepends the video folder to it.
            If bRecordRestart Then PlayVideo(webCamCtrl.VideoFile)

        Else
            ' --> wechselt von Wiedergabe-Modus zu Aufnahme-Modus <--

            'Vor einem Aufnahmeprozess Lokale Daten sichern....
            If CG.SchuelerDatenUpdate(CG.tSchueler(CG.SchuelerNr), GetMsgText) Then
                ' The remarks typed so far are stored before recording. The lists are refreshed
                ' only when CG.SchuelerDatenUpdate returns True.
                UpdateProfAndSchuelerData()
            End If
            ' This is the same call StartRecord uses for webCamCtrl.VideoFile, so the overwrite
            ' question concerns the file that will really be written.
            Dim s_Filename As String = CG.GetVideoFileName(CG.AktSchueler, True)
            'Nachfrage ob bestehende Datei überschrieben werden soll...
            If CG.VideoExists(s_Filename) Then
                If MsgBox("Soll das bestehende Video wirklich überschrieben werden?", MsgBoxStyle.Question + _
                          MsgBoxStyle.OkCancel, "Video-Datei existiert bereits") = MsgBoxResult.Cancel Then Exit Sub
            End If

            Player.Stop()
            ' Playback ends and the player drops its source before the recorder is shown, so it no
            ' longer refers to a file the recording may overwrite.
            Player.Source = Nothing

            'move to the recorder part of the control because the user wants to record a video
            cntPlayer.Visibility = Visibility.Collapsed
            cntRecorder.Visibility = Visibility.Visible

            'Neue Aufnahme starten...
            webCamCtrl.StartCapture()
            ' The name is set after the camera view starts; StartRecord assigns it again just
            ' before StartRecording.
            webCamCtrl.VideoFile = s_Filename

            lblRecordRunning.Visibility = Visibility.Hidden
            lblRecordRunning.Text = "Achtung: Aufnahme läuft in ..."
            lblRecordRunning.Text = "Bitte 'Rec' drücken!"
            lblRecordRunning.Visibility = Visibility.Visible

            ' Stop stays disabled until StartRecord begins a recording or countdown.
            btnRecorderStop.IsEnabled = False
            btnRecorderRec.IsEnabled = True
            btnRecorderRec2.IsEnabled = True
            btnShowVideo.IsEnabled = False
            btnSendVideo.IsEnabled = False

            ' Focus goes to the countdown button, so the keyboard starts the 10-second countdown.
            btnRecorderRec2.Focus()
        End If

    End Sub


    ''' <summary>
    ''' Shows the control's SystemErrorException message instead of letting it escape. Other
    ''' exception types still propagate.
    ''' </summary>
    Private Sub StartCapture()
        Try
            webCamCtrl.StartCapture()
        Catch ex As SystemErrorException
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub StopCapture()
        webCamCtrl.StopCapture()
    End Sub


    Private Function GetVideoLink(ByVal filename As String, Optional ms As Integer = 0, Optional linktext As String = "Video-Nachricht") As String
        GetVideoLink = "<a href=""/Vid/" & filename & "/" & ms & """>" & System.Net.WebUtility.HtmlEncode(linktext) & "</a>"
    End Function

    ''' <summary>
    ''' Appends each vbLf-separated line of the extra links as its own one-item list, and an empty
    ''' line still yields an empty list pair. Links added by btnAddExtraVideo start with vbLf, so
    ''' "\nA\nB" splits into "", A and B: one empty list, then two one-item lists.
    ''' </summary>
    Private Function CombineMsg(sMsg As String, sExtraVideoMsg As String) As String
        If sExtraVideoMsg Is Nothing Then Return sMsg
        If sExtraVideoMsg = "" Then Return sMsg
        Dim zeilen() As String
        Dim msgBuild As New StringBuilder
        zeilen = Split(sExtraVideoMsg, vbLf)
        For Each linkTempl As String In zeilen
            msgBuild.AppendLine("<ul>")
            If linkTempl <> "" Then msgBuild.AppendLine("<li>" & linkTempl & "</li>")
            msgBuild.AppendLine("</ul>")
        Next
        Return sMsg & msgBuild.ToString
    End Function
    
    'Den Protokoll-Text für einen betreffenden Schueler aus den Web-Inhalten bauen...
    Private Function GetNewSchuelerHTML(t As SchuelerDatenType, eigenes As Boolean) As String
        ' Builds one log entry: a heading with anchor lek plus the entry number, an "Eigene "
        ' prefix for the user's own entries, a video link only when the file exists in the video
        ' folder, and today's date. The remarks and extra links follow. Any exception yields an
        ' empty string.
        Dim sMsg As String
        ' Remarks are HTML-encoded so characters such as < show as text. The extra links are
        ' markup already built by GetVideoLink and are not encoded again.
        sMsg = CombineMsg(System.Net.WebUtility.HtmlEncode(t.sMsg), t.sZusatzLinks)
        Dim sVideoFileName As String = CG.GetVideoFileName(t, False)
        Dim lfdnr As Integer = t.iLfdNr

        Dim build As New System.Text.StringBuilder
        Try
            'Titel erstellen
            build.Append("<h3><a name=""lek" & lfdnr & """>")
            ' The anchor name lek plus iLfdNr is the target BrowserVorschau jumps to, so both must
            ' use the same entry number.
            If eigenes Then build.Append("Eigene ")

            If Not sVideoFileName = "" Then
                If System.IO.File.Exists(CG.s_VideoFolderPath & "\" & sVideoFileName) Then
                    build.Append(GetVideoLink(sVideoFileName) & " vom ")
                Else
                    build.Append("Nachricht vom ")
                End If
            Else
                build.Append("Nachricht vom ")
            End If
            ' The date is taken when the HTML is built. A preview shows the current day, while an
            ' entry fixes its date once appended to the .dat file.
            build.Append(Now.ToString("dd.MM.yy"))
            build.AppendLine("</h3>")
            build.AppendLine(sMsg)
            build.AppendLine("<hr/>")

            GetNewSchuelerHTML = build.ToString

        Catch ex As Exception
            GetNewSchuelerHTML = ""
        End Try

    End Function

    'Fügt der Protokoll-Datei einen neuen Eintrag auf Grund der Übergebenen Parameter hinzu...
    Private Function AddToProtokoll(ByRef t As SchuelerDatenType, eigenes As Boolean) As Boolean
        ' Appends the entry to data\p_<iID>.dat in the system default code page, the encoding
        ' CreateTempHtml reads it back with. Because t is ByRef and callers pass a CG.tSchueler
        ' element, the clearing below changes the stored student record. On failure it returns
        ' False and keeps the fields, and callers ignore the result.
        Try

            Dim protokollFile As String = GetBrowserFileOhneEndung(t) & ".dat"
            Dim sNewInfo As String = GetNewSchuelerHTML(t, eigenes)
            System.IO.File.AppendAllText(protokollFile, sNewInfo, Encoding.Default)
            'Die Daten wurden gesichert und müssen nicht mehr Anonym im Protokoll in Schüler-Datensatz gehalten werden...
            t.sMsg = ""
            t.sZusatzLinks = ""
            t.iFileSize = 0
        Catch ex As Exception
            Return False
        End Try

        Return True

    End Function


    ''' <summary>
    ''' The common stem of a student's log files. For example, iID 42 gives data\p_42; ".dat" holds
    ''' the collected entries and ".html" the rendered page.
    ''' </summary>
    Private Function GetBrowserFileOhneEndung(t As SchuelerDatenType) As String
        Return CG.s_DataFolderPath & "\p_" & t.iID
    End Function

    ' Anzeige einer Vorschau von ausstehenden neuen Infos für den Browser...
    Private Sub BrowserVorschau()
        ' The preview of pending remarks exists only in the generated page and is never written to
        ' the .dat file. The anchor scrolls the browser to the current entry.
        Dim ls_file As String
        Dim ls_vorschau As String
        Dim aktSchueler As SchuelerDatenType = CG.AktSchueler

        ls_file = GetBrowserFileOhneEndung(aktSchueler)
        If CG.NeedUpload(aktSchueler) Then
            ls_vorschau = "Vorschau:<br/>" & GetNewSchuelerHTML(aktSchueler, True)
        Else
            ls_vorschau = ""
        End If
        'Mit Anmerkungs-Block erstellen und anzeigen (data/p_0.dat)...

        CreateTempHtml(ls_file, ls_vorschau, "#lek" & aktSchueler.iLfdNr)
    End Sub


    ''' <summary>
    ''' Turns a student's .dat log into a page. A missing .dat is created with a heading, the
    ''' template's [#Content] is replaced by log plus preview, and the result is written to a .html
    ''' file beside the log and shown. Any exception is swallowed, and the browser keeps its
    ''' previous page.
    ''' </summary>
    Private Sub CreateTempHtml(ByVal FileOhneEndung As String,
                               Optional ByVal VorschauDaten As String = "",
                               Optional ByVal Anker As String = "")

        Dim err As Boolean

        Try

            Dim content As String
            Dim InhaltsDatei As String = FileOhneEndung & ".dat"

            err = Not IO.File.Exists(InhaltsDatei)
            If err Then IO.File.AppendAllText(InhaltsDatei, "<h2>Mein Unterrichtsprotokoll</h2>" & vbNewLine)
            Dim InhaltsDaten As String = IO.File.ReadAllText(InhaltsDatei, System.Text.Encoding.Default)

            Dim s_Template As String = IO.File.ReadAllText(CG.s_DataFolderPath & "\HTMLTemplate.htm", System.Text.Encoding.Default)

            ' The template needs the literal marker [#Content]; without it the page shows only the
            ' template.
            content = s_Template.Replace("[#Content]", InhaltsDaten & VorschauDaten)

            Dim ActFile As String = FileOhneEndung & ".html"
            IO.File.WriteAllText(ActFile, content)
            ' The anchor is appended to the file path so navigation scrolls to the entry.
            wbrContent.Navigate(ActFile & Anker)
        Catch ex As Exception
        End Try

    End Sub

    ' ===== Player-Schaltflächen:
    Private Sub PlayVideo(ByVal videofile As String, Optional ByVal ms As Integer = 0)
        ' videofile is a name relative to the video folder. It appears in cboVideo even when the
        ' file is missing or the name is Nothing.
        cboVideo.Text = videofile
        If videofile Is Nothing Then Exit Sub
        Dim VideoPath As String = CG.s_VideoFolderPath & "\" & videofile
        If Not System.IO.File.Exists(VideoPath) Then
            MsgBox("Es ist kein existierendes Video im Speicher.", MsgBoxStyle.Information, "Video " & videofile)
        Else
            Player.Source = New Uri(VideoPath)
            ' TimeSpan ticks are 100 ns, so one millisecond is 10,000 ticks. For example, 1500 ms
            ' gives 15,000,000 ticks, that is 1.5 s.
            If ms > 0 Then Player.Position = New TimeSpan(CLng(ms) * 10000)
            ' Mode 1 starts playback and re-enables the timer at 250 ms so the slider follows.
            SetPlayerMode(1)
        End If
    End Sub

    Private Function GetAktVideoFileName() As String
        ' Returns only the file name of the loaded source, or an empty string when nothing is
        ' loaded; btnAddExtraVideo relies on that empty result.
        If Player.Source Is Nothing Then Return ""
        Dim AbsPath As String = Player.Source.AbsolutePath
        If AbsPath Is Nothing Then Return ""
        If AbsPath = "" Then Return ""
        Return System.IO.Path.GetFileName(AbsPath)
    End Function

    Private Sub btnShowVideo_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles btnShowVideo.Click
        ' Setting index 0 may raise cboVideo_SelectionChanged when the index changes. PlayVideo is
        ' still called directly, so the video also plays when 0 was already selected.
        cboVideo.SelectedIndex = 0
        cntRecorder.Visibility = Visibility.Collapsed
        cntPlayer.Visibility = Visibility.Visible
        PlayVideo(CG.GetVideoFileName(CG.AktSchueler))
    End Sub

    Private Sub btnRecordVideo_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles btnRecordVideo.Click
        SwitchRecordPlayMode()
    End Sub

    Private Sub btnSendVideo_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles btnSendVideo.Click
        ' Server mode hands the entry to the upload chain. Private mode numbers it with the local
        ' counter and appends it to the log directly.
        If ServerSynch Then
            Upload()
        Else
            'Lfd-Nr. lokal verwalten
            Dim lfd As Integer = CG.LfdNrLocal(CG.tSchueler(CG.SchuelerNr).iID)
            ' The local counter becomes the entry's number, so its heading anchor and the preview
            ' anchor match.
            CG.tSchueler(CG.SchuelerNr).iLfdNr = lfd
            'Neuesten Eintrag an Browser-Inhalt anhängen
            AddToProtokoll(CG.tSchueler(CG.SchuelerNr), True)

            ' Kommentar aussen vorlassen...
            txtBemerkungen.Text = ""
            txtExtraVideo.Text = ""
            expKommentar.IsExpanded = False
            BrowserVorschau()
            ' Refresh(True) reloads the page after BrowserVorschau has rewritten the .html file.
            wbrContent.Refresh(True)

        End If

    End Sub

    Private Sub btnRecorderStop_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles btnRecorderStop.Click
        ' Acts only while the camera view runs. It ends a recording or countdown and switches to
        ' the player.
        If webCamCtrl.IsCapturing Then SwitchRecordPlayMode()
    End Sub

    ''' <summary>
    ''' With 0, recording starts at once and the timer runs at 250 ms for the blinking label and the
    ''' automatic stop. Any other value starts a countdown of that many seconds at 1000 ms.
    ''' </summary>
    Private Sub StartRecord(Optional iTimerSeconds As Short = 0)
        i_RecTimerTicks = iTimerSeconds
        If iTimerSeconds = 0 Then
            i_PlayRecMode = 3
            lblRecordRunning.Text = "Aufnahme läuft ..."
            lblRecordRunning.Visibility = Visibility.Visible

            ' The same name SwitchRecordPlayMode checked for an existing file.
            webCamCtrl.VideoFile = CG.GetVideoFileName(CG.AktSchueler, True)
            webCamCtrl.StartRecording()
            timPlayRecControll.Interval = TimeSpan.FromMilliseconds(250)
            timPlayRecControll.IsEnabled = True
            btnRecorderStop.Focus()
        Else
            ' In mode 4, PlayerTimer_Tick counts i_RecTimerTicks down and calls StartRecord() when
            ' it reaches 0.
            i_PlayRecMode = 4
            timPlayRecControll.Interval = TimeSpan.FromMilliseconds(1000)
            timPlayRecControll.IsEnabled = True
        End If
        lblRecordRunning.Visibility = Visibility.Visible
        btnRecorderStop.IsEnabled = True
        btnRecorderRec.IsEnabled = False
        btnRecorderRec2.IsEnabled = False
    End Sub

    Private Sub btnRecorderRec_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles btnRecorderRec.Click
        'Aufnahme sofort starten...
        StartRecord()
    End Sub

    ''' <summary>
    ''' With 10, the label shows 9 down to 0 once per second, and the 11th tick starts recording,
    ''' about 11 s after the click.
    ''' </summary>
    Private Sub btnRecorderRec2_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles btnRecorderRec2.Click
        'Aufnahme mit Countdown starten...
        StartRecord(10)
    End Sub

    ' ----- Set Player-Mode
    Private Sub SetPlayerMode(ByVal mode As Short)
        ' The timer is stopped first and only mode 1 restarts it, so the slider freezes in Stop
        ' and Pause. Storing the mode also ends any recording or countdown handling in the tick.
        timPlayRecControll.IsEnabled = False
        Select Case mode
            Case 0  ' Stop
                btnPlay.Visibility = Visibility.Visible
                btnPause.Visibility = Visibility.Collapsed
                Player.Stop()
                ' Setting the slider to 0 triggers SeekToMediaPosition, which moves the player to
                ' the start.
                timelineSlider.Value = 0
            Case 1  ' Play
                btnPlay.Visibility = Visibility.Collapsed
                btnPause.Visibility = Visibility.Visible
                Player.Play()
                timPlayRecControll.Interval = TimeSpan.FromMilliseconds(250)
                timPlayRecControll.IsEnabled = True
            Case 2  ' Pause
                Player.Pause()
                btnPlay.Visibility = Visibility.Visible
                btnPause.Visibility = Visibility.Collapsed
        End Select
        ' Every mode change resets the speed slider to 100, which ChangeMediaSpeedRatio turns into
        ' normal speed.
        speedRatioSlider.Value = 100
        i_PlayRecMode = mode
    End Sub

    ' ----- Player Play
    Private Sub Player_Play()
        SetPlayerMode(1)
    End Sub

    ' ----- Player Pause
    Private Sub Player_Pause()
        ' One button toggles between Pause and Play, depending on the mode stored by
        ' SetPlayerMode.
        If i_PlayRecMode = 2 Then       'Zustand "Pause" zurück...
            SetPlayerMode(1)
        Else                            '...oder ab auf Pause
            SetPlayerMode(2)
        End If
    End Sub

    ' ----- Player Stop
    Private Sub Player_Stop()
        SetPlayerMode(0)
    End Sub

    ' ----- Player Back
    Private Sub Player_Back()
        ' Jumps back 2 seconds from the current position.
        Player.Position = Player.Position.Subtract(TimeSpan.FromSeconds(2))
    End Sub

    ' ----- Player Forward
    Private Sub Player_Forward()
        ' Jumps ahead 2 seconds from the current position.
        Player.Position = Player.Position.Add(TimeSpan.FromSeconds(2))
    End Sub

    Private Sub ChangeMediaVolume(ByVal sender As Object,
                                  ByVal args As RoutedPropertyChangedEventArgs(Of Double))
        ' The slider value is used unchanged, so its range must match the media element's volume
        ' range of 0 to 1.
        Player.Volume = volumeSlider.Value
    End Sub

    Private Sub ChangeMediaSpeedRatio(ByVal sender As Object,
                                      ByVal args As RoutedPropertyChangedEventArgs(Of Double))
        ' The slider works in percent. For example, 50 gives a SpeedRatio of 0.5 and 100 gives
        ' normal speed.
        Player.SpeedRatio = speedRatioSlider.Value / 100
    End Sub

    Private Sub SeekToMediaPosition(ByVal sender As Object,
                                    ByVal args As RoutedPropertyChangedEventArgs(Of Double)) Handles timelineSlider.ValueChanged
        Dim sliderValue As Integer
        ' Skips the timer's own slider updates; only user changes and direct assignments seek.
        If b_NoEvent Then Exit Sub
        sliderValue = timelineSlider.Value
        ' The slider works in milliseconds; its maximum is set in Element_MediaOpened.
        Player.Position = TimeSpan.FromMilliseconds(sliderValue)
    End Sub

    ''' <summary>
    ''' Works according to i_PlayRecMode: 1 moves the slider, 3 blinks the label and stops long
    ''' recordings, and 4 runs the countdown. Other modes do nothing.
    ''' </summary>
    Private Sub PlayerTimer_Tick(sender As Object, e As EventArgs) Handles timPlayRecControll.Tick
        Select Case i_PlayRecMode
            Case 1  'Laufende Player-Anzeige durch fortlaufenden Wert erhöhen...
                ' The guard flag is raised around the assignment so SeekToMediaPosition ignores
                ' it.
                b_NoEvent = True
                timelineSlider.Value = Player.Position.TotalMilliseconds
                b_NoEvent = False
            Case 3  'Recording
                i_RecTimerTicks -= 1
                ' Ticks come every 250 ms, so falling below -1200 means 1201 ticks, about 300
                ' seconds of recording.
                If i_RecTimerTicks < -1200 Then
                    ' The switch stops the recording and plays the new file back.
                    If webCamCtrl.IsCapturing Then SwitchRecordPlayMode()
                End If
                ' Toggling on each 250 ms tick makes the label blink twice per second.
                If lblRecordRunning.Visibility = Windows.Visibility.Visible Then
                    lblRecordRunning.Visibility = Visibility.Collapsed
                Else
                    lblRecordRunning.Visibility = Visibility.Visible
                End If
            Case 4  'Start-Timer für Recording
                If i_RecTimerTicks > 0 Then
                    lblRecordRunning.Visibility = Visibility.Visible
                    i_RecTimerTicks -= 1
                    lblRecordRunning.Text = i_RecTimerTicks.ToString
                ElseIf i_RecTimerTicks = 0 Then
                    ' StartRecord() resets the counter to 0 and switches to mode 3, so the next
                    ' ticks count recording time.
                    StartRecord()
                End If
            Case Else
        End Select
    End Sub


    Private Sub Element_MediaOpened(ByVal sender As Object,
                                    ByVal args As RoutedEventArgs)
        ' The slider's maximum becomes the duration in milliseconds, the unit the timer and
        ' SeekToMediaPosition use.
        timelineSlider.Maximum = Player.NaturalDuration.TimeSpan.TotalMilliseconds
    End Sub

    Private Sub MediaTimeChanged(ByVal sender As Object,
                                 ByVal args As EventArgs)
        ' Unlike the timer, this sets the value without b_NoEvent, so SeekToMediaPosition also
        ' runs and seeks to the same position.
        timelineSlider.Value = Player.Position.TotalMilliseconds
    End Sub

    Private Sub Element_MediaEnded(ByVal sender As Object,
                                   ByVal args As RoutedEventArgs)
        ' At the end, Stop mode rewinds and resets the play buttons.
        SetPlayerMode(0)
    End Sub


    ' ===== WebBrowser suchen und Videoplayer starten
    Private Sub wbrContent_LoadCompleted(sender As Object, e As System.Windows.Navigation.NavigationEventArgs) Handles wbrContent.LoadCompleted
    End Sub

    Private Sub wbrContent_Navigating(sender As Object, e As System.Windows.Navigation.NavigatingCancelEventArgs) Handles wbrContent.Navigating
        Dim sUri As String
        Dim i_Pos As Integer
        Dim pos As Integer
        Dim s_Filename As String
        Dim i_ms As Integer
        sUri = e.Uri.AbsolutePath
        i_Pos = InStr(sUri, "/Vid/")
        If i_Pos > 0 Then
            i_Pos = i_Pos + 5
            pos = InStr(i_Pos, sUri, "/")
            ' For example, /Vid/a.wmv/1500 has "/Vid/" at position 1, so the name starts at 6 and
            ' ends before the next slash. Val of the rest then gives 1500 ms.
            s_Filename = Mid(sUri, i_Pos, pos - i_Pos)
            i_ms = Val(Mid(sUri, pos + 1))
            PlayVideo(s_Filename, i_ms)
            ' Cancelling keeps the log page in the browser.
            e.Cancel = True
        End If
    End Sub


    Private Sub btnVideoChoice_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles btnVideoChoice.Click
        Dim fn As String
        Dim dlg As New Microsoft.Win32.OpenFileDialog
        dlg.InitialDirectory = CG.s_VideoFolderPath
        If dlg.ShowDialog = True Then
            'User ausgewählte Datei ggf. kürzen...
            fn = dlg.FileName
            ' Cuts the video folder and its separator from the path, since Mid is 1-based. For
            ' example, folder C:\V (length 4) and file C:\V\a.wmv give Mid(fn, 6) = a.wmv.
            If fn.Contains(CG.s_VideoFolderPath) Then fn = Mid(fn, Len(CG.s_VideoFolderPath) + 2)
            PlayVideo(fn)
        End If
    End Sub

    ''' <summary>
    ''' Returns True whenever the user answers Yes, whatever Upload itself returns.
    ''' </summary>
    Private Function UploadAufNachfrage()
        Dim res As MsgBoxResult = MsgBox("Sollen die lokalen Daten nun zum TordeBex-Server hochgeladen werden?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Upload")
        If res = MsgBoxResult.Yes Then
            Upload()
            Return True
        End If
        Return False
    End Function

    ' ======================================================= Web-Service Calls   =======================================
    ' ----------- Upload -----------
    Private Function Upload() As Boolean
        ' -1 means no entry is pending. A False result then tells Upload_Completed that the chain
        ' has ended.
        Dim nr As Integer = CG.GetNextUploadNr
        If nr = -1 Then Return False

        If Not My.Computer.Network.IsAvailable Then
            MsgBox("Es ist momentan kein Internetzugang vorhanden!")
            Return False
        End If

        If CG.s_MyPassw Is Nothing Then
            MsgBox("Bitte erst über Menüpunkt 'TordeBex' anmelden.")
            Return False
        ElseIf CG.s_MyPassw = "" Then
            MsgBox("Bitte erst über Menüpunkt 'TordeBex' anmelden.")
            Return False
        End If

        ' The worker reads the student index from this CG field, not from a parameter.
        CG.i_AktSchuelerUploadNr = nr

        Dim t As SchuelerDatenType() = CG.tSchueler
        ' The size is shown in rounded thousands of bytes; for example, 2,345,678 bytes show as
        ' 2346 KB.
        lblInfo.Text = "Upload " & t(nr).Name & " Video " & CG.LfdNrLocal(t(nr).iID) & " (" & Math.Round(t(nr).iFileSize / 1000) & " KB)"
        pgrUpDownload.Value = 0
        pgrUpDownload.Visibility = Windows.Visibility.Visible
        lblProz.Text = "0%"
        lblProz.Visibility = Windows.Visibility.Visible
        bw_Upload.WorkerReportsProgress = True
        bw_Upload.WorkerSupportsCancellation = True
        bw_Upload.RunWorkerAsync()
        Return True
    End Function

    ''' <summary>
    ''' Sends the current student's recorded video in chunks to the web service. Each call also
    ''' carries the login data, teacher flag, profile ID, local ID, running number and remarks.
    ''' Validation problems and refusals cancel the work, which Upload_Completed reports.
    ''' </summary>
    Private Sub Upload_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bw_Upload.DoWork

        Dim i_Schueler As Integer
        Dim i_LocalID As Integer
        Dim i_LfdNr As Integer
        Dim s_Bemerkungen As String

        Dim s_Video As String
        Dim s_FilePath As String
        Dim fi As FileInfo
        Dim FileSize As Long
        Dim buffer() As Byte
        Dim readBytes As Integer
        Dim chunkLen As Integer
        Dim pos As Integer
        Dim success As Boolean

        i_Schueler = CG.i_AktSchuelerUploadNr
        i_LocalID = CG.tSchueler(i_Schueler).iID
        ' A placeholder entry (iID 0) leaves without cancelling, so Upload_Completed treats it as
        ' a finished upload.
        If i_LocalID = 0 Then Exit Sub

        s_Bemerkungen = CG.tSchueler(i_Schueler).sMsg

        'Evtl. fortlaufende Nummer auf Null zurücksetzen...
        i_LfdNr = CG.LfdNrLocal(i_LocalID)
        ' The running number wraps from 999 to 1, keeping it to the three digits used in file
        ' names such as MyVideo_007.wmv.
        If i_LfdNr >= 999 Then
            i_LfdNr = 1
            CG.LfdNrLocal(i_LocalID) = i_LfdNr
        End If

        s_Video = CG.GetVideoFileName(CG.tSchueler(i_Schueler), True)
        If s_Video Is Nothing Then Exit Sub
        s_FilePath = IO.Path.Combine(CG.s_VideoFolderPath, s_Video)
        fi = New FileInfo(s_FilePath)
        If fi.Exists = False Then
            MsgBox(s_FilePath & " existiert nicht", MsgBoxStyle.Critical, "Fehler beim Upload")
            e.Cancel = True
            Exit Sub
        End If

        FileSize = fi.Length
        ' Files above 12,000,000 bytes are refused before any data is sent.
        If FileSize > 12000000 Then
            MsgBox(s_FilePath & " ist für den Upload zu groß", MsgBoxStyle.Critical, "Fehler beim Upload")
            e.Cancel = True
            Exit Sub
        End If

        ' The size is kept in the student record until AddToProtokoll resets it to 0 after a
        ' successful upload.
        CG.tSchueler(i_Schueler).iFileSize = FileSize

        pos = 0
        ' Chunks are 64 KiB.
        chunkLen = 65536

        Dim nextlength As Integer
        ReDim buffer(chunkLen - 1)

        Dim uploadfile As New FileStream(s_FilePath, FileMode.Open, FileAccess.Read)
        Dim MySoap As New TordeBexService.MuservSoapClient
        With uploadfile
            Try
                .Position = pos
                nextlength = 0

                While pos <> FileSize

                    readBytes = .Read(buffer, 0, chunkLen)
                    ' A short read means the last chunk. It is copied into a buffer of exactly
                    ' that length so only real bytes are sent; for example, 150,000 bytes go as
                    ' 65,536, 65,536 and 18,928.
                    If readBytes <> buffer.Length Then
                        chunkLen = readBytes
                        Dim lastBuffer(readBytes - 1) As Byte
                        Array.Copy(buffer, lastBuffer, readBytes)
                        buffer = lastBuffer

                    End If
                    ' Each chunk is sent with its starting offset pos in the file.
                    success = MySoap.UploadFile(Path.GetFileName(s_FilePath), buffer, pos, CG.s_MyEmail, CG.s_MyPassw, _
                                                CG.b_Lehrer, CG.ProfID, i_LocalID, i_LfdNr, s_Bemerkungen) '-------- WEBSERVICE!
                    If Not success Then
                        Dim msg As New StringBuilder
                        msg.AppendLine("Upload verweigert")
                        msg.AppendLine("Pfad: " & Path.GetFileName(s_FilePath))
                        msg.AppendLine("E-Mail: " & CG.s_MyEmail)
                        msg.AppendLine("Lehrer: " & CG.b_Lehrer)
                        msg.AppendLine("ProfID:" & CG.ProfID)
                        msg.AppendLine("UploadID: " & i_LocalID)
                        msg.AppendLine("LfdNr: " & i_LfdNr)

                        ' A refusal becomes an exception listing the sent values except the
                        ' password. The Catch below shows it and cancels.
                        Throw New Exception(msg.ToString)
                    End If
                    pos = pos + readBytes
                    ' Progress is the share of bytes sent. For 150,000 bytes that gives about 44,
                    ' 87 and 100 percent.
                    bw_Upload.ReportProgress((pos / FileSize) * 100)
                End While

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, "Fehler beim Upload")
                ' Setting e.Cancel makes e.Cancelled True in Upload_Completed.
                e.Cancel = True
            Finally
                ' The file stream is closed whether the loop finishes or throws.
                .Close()
            End Try
        End With
    End Sub

    Private Sub Upload_Changed(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bw_Upload.ProgressChanged
        pgrUpDownload.Value = e.ProgressPercentage
        lblProz.Text = e.ProgressPercentage & "%"
    End Sub

    Private Sub Upload_Completed(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bw_Upload.RunWorkerCompleted
        Dim nr As Integer
        ' Only an upload that was neither cancelled nor failed is entered in the log.
        If Not e.Cancelled AndAlso e.Error Is Nothing Then
            'Lfd-Nr. lokal verwalten
            nr = CG.i_AktSchuelerUploadNr
            With CG.tSchueler(nr)
                ' The entry takes the local counter as its number, matching the heading anchor
                ' used in the log.
                .iLfdNr = CG.LfdNrLocal(.iID)
            End With
            'Neuesten Eintrag an Browser-Inhalt anhängen
            AddToProtokoll(CG.tSchueler(nr), True)

            UpdateProfAndSchuelerData()

            ' Starts the next pending upload. When none is left, the window moves on to downloads.
            If Not Upload() Then
                lblInfo.Text = "Upload beendet"
                Download()
            End If

        Else
            lblInfo.Text = "Upload abgebrochen"
        End If

        pgrUpDownload.Visibility = Windows.Visibility.Collapsed
        lblProz.Visibility = Windows.Visibility.Collapsed

        If e.Error IsNot Nothing Then
            ' An exception that escaped DoWork replaces the label text with its message.
            lblInfo.Text = e.Error.Message
        End If

    End Sub

    ' ----------- Download -----------
    Private Function Download() As Boolean
        ' Mirrors Upload: -1 means nothing to fetch, and False ends the chain in
        ' Download_Completed.
        Dim nr As Integer = CG.GetNextDownloadNr
        If nr = -1 Then Return False

        If Not My.Computer.Network.IsAvailable Then
            MsgBox("Es ist momentan kein Internetzugang vorhanden!")
            Return False
        End If

        If CG.s_MyPassw Is Nothing Then
            MsgBox("Bitte erst über Menüpunkt 'TordeBex' anmelden.")
            Return False
        ElseIf CG.s_MyPassw = "" Then
            MsgBox("Bitte erst über Menüpunkt 'TordeBex' anmelden.")
            Return False
        End If

        CG.i_AktSchuelerDownloadNr = nr

        Dim t As SchuelerDatenType() = CG.tSchueler
        ' Unlike the upload label, this shows the entry's own number, not the local counter.
        lblInfo.Text = "Download " & t(nr).Name & " Video " & t(nr).iLfdNr & " (" & Math.Round(t(nr).iFileSize / 1000) & " KB)"
        pgrUpDownload.Value = 0
        pgrUpDownload.Visibility = Windows.Visibility.Visible
        lblProz.Text = "0%"
        lblProz.Visibility = Windows.Visibility.Visible
        bw_Download.WorkerReportsProgress = True
        bw_Download.WorkerSupportsCancellation = True
        bw_Download.RunWorkerAsync()
        Return True
    End Function

    ''' <summary>
    ''' Fetches the current student's video in chunks. The file is truncated first, and each chunk
    ''' is written at its offset until the size stored in the student record is reached.
    ''' </summary>
    Private Sub Download_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bw_Download.DoWork
        Dim tSchuelerNr As Integer
        Dim s_Filename As String
        Dim s_Filepath As String
        Dim FileSize As Integer

        tSchuelerNr = CG.i_AktSchuelerDownloadNr

        s_Filename = CG.GetVideoFileName(CG.tSchueler(tSchuelerNr), False)
        If s_Filename Is Nothing Then Exit Sub
        ' The loop ends when exactly this many bytes have been received. With 0, nothing is
        ' requested and an empty file remains.
        FileSize = CG.tSchueler(tSchuelerNr).iFileSize
        s_Filepath = Path.Combine(CG.s_VideoFolderPath, s_Filename)

        Dim pos As Integer = 0

        ' File.Create truncates an existing file of the same name before the first chunk is
        ' written.
        Dim MySoap As New TordeBexService.MuservSoapClient

        'Leere Datei erstellen (eigentlich zum schreiben öffnen)
        File.Create(s_Filepath).Close()

        While pos <> FileSize
            ' Each request names the offset and the total size; pos then advances by the length
            ' actually returned.
            Dim chunk() As Byte = MySoap.DownloadFile(s_Filename, pos, FileSize) 'WebService!

            ' A Nothing chunk ends the work with e.Error, which Download_Completed reports.
            If chunk Is Nothing Then Throw New Exception("Download-Fehler")

            ' The file is reopened for each chunk and seeks to pos, so chunks land in order at
            ' their offsets.
            Using dlFile As New FileStream(s_Filepath, FileMode.Open, FileAccess.ReadWrite, FileShare.Read)
                dlFile.Seek(pos, SeekOrigin.Begin)
                dlFile.Write(chunk, 0, chunk.Length)
            End Using

            pos = pos + chunk.Length
            bw_Download.ReportProgress((pos / FileSize) * 100)
        End While

    End Sub

    Private Sub Download_Changed(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bw_Download.ProgressChanged
        pgrUpDownload.Value = e.ProgressPercentage
        lblProz.Text = e.ProgressPercentage & "%"
    End Sub

    Private Sub Download_Completed(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bw_Download.RunWorkerCompleted
        Dim nr As Integer

        ' Only a download that was neither cancelled nor failed is entered in the log.
        If Not e.Cancelled AndAlso e.Error Is Nothing Then
            'LfdNr verwalten
            nr = CG.i_AktSchuelerDownloadNr
            With CG.tSchueler(nr)
                ' The reverse of Upload_Completed: the local counter takes the number of the
                ' downloaded entry.
                CG.LfdNrLocal(.iID) = .iLfdNr
            End With
            'Neuesten Eintrag an Browser-Inhalt anhängen
            AddToProtokoll(CG.tSchueler(nr), False)

            ' The log entry is added without the "Eigene " prefix, marking it as received.
            UpdateProfAndSchuelerData()

            wbrContent.Refresh(True)
            ' Only non-teachers get the newly downloaded video played at once.
            If Not CG.b_Lehrer Then PlayVideo(CG.GetVideoFileName(CG.AktSchueler))

            ' Starts the next pending download, or reports the end of the chain.
            If Not Download() Then
                lblInfo.Text = "Download beendet"
            End If
        Else
            lblInfo.Text = "Download abgebrochen"
        End If

        pgrUpDownload.Visibility = Windows.Visibility.Collapsed
        lblProz.Visibility = Windows.Visibility.Collapsed

        If e.Error IsNot Nothing Then
            lblInfo.Text = e.Error.Message
        End If
    End Sub

    Private Sub txtBemerkungen_LostFocus(sender As Object, e As System.Windows.RoutedEventArgs) Handles txtBemerkungen.LostFocus
        ' Leaving the remarks box stores the text in the current record. The lists refresh only
        ' when CG.SchuelerDatenUpdate returns True, and the preview always refreshes.
        If CG.SchuelerDatenUpdate(CG.tSchueler(CG.SchuelerNr), GetMsgText) Then
            UpdateProfAndSchuelerData()
        End If
        BrowserVorschau()
    End Sub

    Private Sub txtBemerkungen_TextChanged(sender As Object, e As System.Windows.Controls.TextChangedEventArgs) Handles txtBemerkungen.TextChanged

    End Sub

    Private Function GetMsgText() As String
        ' The remarks box text is handed to CG.SchuelerDatenUpdate.
        GetMsgText = txtBemerkungen.Text
    End Function

    Private Sub txtExtraVideo_TextChanged(sender As Object, e As System.Windows.Controls.TextChangedEventArgs) Handles txtExtraVideo.TextChanged

    End Sub

    ' ----- Extra-Videos einpflegen
    Private Sub btnAddExtraVideo_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles btnAddExtraVideo.Click
        ' Adds a link to the loaded video at the current play position to the current student's
        ' extra links. Each problem is raised as an exception and shown as a message, and then
        ' nothing is added.
        Dim i_ms As Integer
        Dim s_Name As String
        Dim s_File As String
        Dim s_Link As String

        If CG.tSchueler Is Nothing Then Exit Sub

        Try
            s_Name = txtExtraVideo.Text
            'Name ohne Einträge angegeben
            If s_Name = "" Or s_Name = "(Zusatzvideo)" Then Throw New Exception("Es wurde kein Name für das Zusatz-Video angegeben.")
            'Kein Video geladen
            s_File = GetAktVideoFileName()
            If s_File Is Nothing Then Throw New Exception("Es ist momentan kein Video geladen.")
            If s_File = "" Then Throw New Exception("Es ist momentan kein Video geladen.")

            ' The link stores the current position, so clicking it later in the log resumes there.
            i_ms = CInt(Player.Position.TotalMilliseconds)
            s_Link = GetVideoLink(s_File, i_ms, s_Name)

            With CG.tSchueler(CG.SchuelerNr)
                'bisherige Einträge mit neuem ergänzen
                If .sZusatzLinks Is Nothing Then .sZusatzLinks = ""
                ' vbLf separates the links; CombineMsg splits on it when building the entry.
                .sZusatzLinks = .sZusatzLinks & vbLf & s_Link
            End With

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Fehler bei Zusatzvideos")
        End Try

    End Sub

    Private Sub btnResetExtras_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles btnResetExtras.Click
        If CG.tSchueler Is Nothing Then Exit Sub
        With CG.tSchueler(CG.SchuelerNr)
            ' Removes all extra links of the current student.
            .sZusatzLinks = ""
        End With

    End Sub

    ' ----- Wechsel des Video-Dropdowns
    Private Sub cboVideo_KeyUp(sender As System.Object, e As System.Windows.Input.KeyEventArgs) Handles cboVideo.KeyUp

        Dim sVideoFile As String = Nothing
        Dim i_Zeit As Integer

        ' Enter turns the typed number into a file name and plays it. Val ignores trailing text,
        ' and a result of 0 or less does nothing.
        If e.Key = System.Windows.Input.Key.Enter Then
            Dim s_Zeit As String = cboVideo.Text
            i_Zeit = Val(s_Zeit)
            If i_Zeit > 0 Then

                If ServerSynch Then
                    ' Server mode uses the student ID padded to 10 digits and the number padded to
                    ' 3. For example, ID 42 and 7 give v_0000000042_007.wmv; private mode gives
                    ' MyVideo_007.wmv.
                    sVideoFile = "v_" & CG.AktSchueler.iID.ToString("0000000000") & "_" & i_Zeit.ToString("000") & ".wmv"
                Else
                    sVideoFile = "MyVideo_" & i_Zeit.ToString("000") & ".wmv"
                End If

                PlayVideo(sVideoFile)
            End If
        End If
    End Sub

    Private Sub cboVideo_SelectionChanged(sender As Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles cboVideo.SelectionChanged
        Dim sVideoFile As String = Nothing

        ' Index 0 asks GetVideoFileName for the current student's video without the second flag;
        ' index 1 passes True, the same call used for recording.
        Select Case cboVideo.SelectedIndex
            Case 0  'Aktuelles Schüler-Video abspielen....
                sVideoFile = CG.GetVideoFileName(CG.AktSchueler)
            Case 1  'MyVideo abspielen....
                sVideoFile = CG.GetVideoFileName(CG.AktSchueler, True)
        End Select

        If Not sVideoFile Is Nothing Then
            If sVideoFile <> "" Then
                ' Nothing plays while the current entry's number is 0.
                If Not CG.AktSchueler.iLfdNr = 0 Then PlayVideo(sVideoFile)
            End If
        End If
    End Sub

    ' ----- Oberfläche rechts
    Public Sub OpenTordeBex()
        BrowseTo("http://www.lessons-portal.example", True)
    End Sub

    Public Sub OpenVelvevik()
        BrowseTo("http://www.school-software.example", True)
    End Sub

    Public Sub BrowseToHelpPage()
        BrowseTo("http://help-pages.example/_loc/mmlSchueler.html")
    End Sub

    ''' <summary>
    ''' With newpage, Process.Start hands the address to the system's default handler outside the
    ''' window; otherwise it loads in the embedded browser.
    ''' </summary>
    Private Sub BrowseTo(url As String, Optional newpage As Boolean = False)
        If newpage Then
            Process.Start(url)
        Else
            wbrContent.Navigate(url)
        End If
    End Sub

    Private Sub cboProfiles_SelectionChanged(sender As Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles cboProfiles.SelectionChanged
        Dim index As Integer = cboProfiles.SelectedIndex
        If index = -1 Then Exit Sub 'nichts ausgewählt...
        ' Skips the programmatic selection from FillListProfiles. A real change stores the index
        ' and runs Login, which may start transfers.
        If index = CG.ProfileNr Then Exit Sub
        CG.ProfileNr = index
        Login()
    End Sub

    Private Sub cboSchueler_SelectionChanged(sender As Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles cboSchueler.SelectionChanged
        Dim index As Integer = cboSchueler.SelectedIndex
        If index = -1 Then Exit Sub 'nichts ausgewählt...
        ' UpdateAktSchueler itself ignores a selection that is already current.
        UpdateAktSchueler(index)
    End Sub

    Private Sub Window_KeyUp(sender As System.Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp

    End Sub


End Class
