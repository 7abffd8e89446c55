Imports System.ServiceModel
Imports MyMusicLessons.TordeBexService
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The online jobs through MuservSoapClient against the TordeBex stand-in, started in-process on a
''' free localhost port with the sample data, the client set up as App.config sets it.
''' </summary>
Public Class TordeBexTests
    Implements IDisposable

    Const Teacher As String = "lehrer@example.org", Anna As String = "anna@example.org"
    Private ReadOnly server As TordeBex.Server
    Private ReadOnly client As MuservSoapClient

    Public Sub New()
        ' Binding a listener to port 0 lets the system pick a free loopback port; its number is
        ' read back, then the listener is stopped so the server can take the port.
        Dim port As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        port.Start()
        Dim address As String = "http://localhost:" & CType(port.LocalEndpoint, Net.IPEndPoint).Port & "/Muserv/"
        port.Stop()
        ' The sample data comes from the test output folder, and a fresh random path under the
        ' temp folder is passed as the third argument, so test instances do not share it.
        server = New TordeBex.Server(address, IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "TordeBexData.txt"),
                                     IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName()))
        server.Start()
        ' Both limits are raised to 1 MiB, so 64 KiB upload chunks and downloaded arrays fit
        ' within the binding's quotas.
        Dim binding As New BasicHttpBinding With {.MaxReceivedMessageSize = 1048576}
        binding.ReaderQuotas.MaxArrayLength = 1048576
        client = New MuservSoapClient(binding, New EndpointAddress(address))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Abort drops the channel at once, without a close handshake, before the server stops.
        client.Abort()
        server.Stop()
    End Sub

    <Fact>
    Public Sub Login_GivesTheAccountsProfilesAndStudents()
        ' SetData returns the number of profiles received: two for the teacher, and zero at the
        ' end for a wrong password.
        Assert.Equal(2, CG.SetData(client.GetAllMyProfiles(Teacher, "geheim", True, 0), True))
        Assert.Equal({"Klavier Dienstag", "Gitarre Freitag"}, CG.tMyProfs.Select(Function(p) p.Name))
        Assert.Equal({11, 12}, CG.tSchueler.Select(Function(s) s.iID))

        Assert.Equal(2, CG.SetData(client.GetAllMyProfiles(Anna, "anna", False, 1), True))
        Assert.Equal({1, 2}, CG.tMyProfs.Select(Function(p) p.iID))
        Assert.Equal({21}, CG.tSchueler.Select(Function(s) s.iID))

        Assert.Equal(0, CG.SetData(client.GetAllMyProfiles(Teacher, "falsch", True, 0), True))
    End Sub

    <Fact>
    Public Sub UploadThenDownload_CarriesTheVideoAndTheStudentsNumbers()
        ' The teacher records for Ben and uploads as MainWindow.Upload_DoWork does.
        NewDataFolder()
        CG.b_Lehrer = True
        CG.SetData(client.GetAllMyProfiles(Teacher, "geheim", True, 0), True)
        ' This selects the first profile, "Klavier Dienstag", so CG.ProfID refers to it during the
        ' upload.
        CG.ProfileNr = 0
        ' Index 1 is Ben, student 12 in the list checked in the login test.
        Assert.True(CG.SchuelerDatenUpdate(CG.tSchueler(1), "Tonleitern üben"))
        Dim t As SchuelerDatenType = CG.tSchueler(CG.GetNextUploadNr())
        ' The fixed seed makes the 150000 bytes repeatable; they go up at offsets 0, 65536 and
        ' 131072 in chunks of 65536, 65536 and 18928 bytes.
        Dim video(150000 - 1) As Byte
        Call New Random(7).NextBytes(video)
        Dim pos As Integer = 0
        While pos <> video.Length
            Dim buffer() As Byte = video.Skip(pos).Take(65536).ToArray()
            Assert.True(client.UploadFile(CG.GetVideoFileName(t, True), buffer, pos, Teacher, "geheim", True,
                                          CG.ProfID, t.iID, CG.LfdNrLocal(t.iID), t.sMsg))
            pos += buffer.Length
        End While

        ' Ben logs in, finds the new video waiting and downloads it as Download_DoWork does.
        NewDataFolder()
        CG.b_Lehrer = False
        Assert.Equal(1, CG.SetData(client.GetAllMyProfiles("ben@example.org", "ben", False, 0), True))
        t = CG.tSchueler(CG.GetNextDownloadNr())
        Assert.Equal({12, 2, video.Length}, {t.iID, t.iLfdNr, t.iFileSize})
        Assert.Equal("Tonleitern üben", t.sMsg)
        Dim received As New List(Of Byte)
        ' Each call asks from the current count onward, until the advertised file size is reached.
        While received.Count <> t.iFileSize
            received.AddRange(client.DownloadFile(CG.GetVideoFileName(t), received.Count, t.iFileSize))
        End While
        Assert.Equal(video, received.ToArray())

        ' Anna may not upload for Ben.
        Assert.False(client.UploadFile("v_0000000012_003.wmv", {1}, 0, Anna, "anna", False, 1, 12, 3, ""))
    End Sub
End Class
