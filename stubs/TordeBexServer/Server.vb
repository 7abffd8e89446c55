' Stand-in for the TordeBex SOAP service that MyMusicLessons talks to through
' TordeBexService.MuservSoapClient. It serves SOAP 1.1 with HttpListener on a localhost address,
' answers the operations the program calls from the accounts, profiles and students of a plain
' data file (TordeBexData.txt), keeps them in memory, and keeps the videos in a folder.
Imports System.Net
Imports System.Xml

Public Class Server
    Public Const DefaultAddress As String = "http://localhost:8731/Muserv/"
    Public Const ChunkSize As Integer = 65536
    ' The separators of the client's CG.
    Const SEP1 As String = "'|'", SEP2 As String = "'||'", SEP3 As String = "'|||'"
    Const SoapNs As String = "http://schemas.xmlsoap.org/soap/envelope/"

    Private Class Profile
        Public ID As Integer, Teacher, Name, Instrument As String
    End Class

    Private Class Student
        Public ProfileID As Integer, Email As String
        ''' <summary>id, name, status, lfdnr, filesize, msg, links, phase: the client's record.</summary>
        Public Fields() As String
    End Class

    Private ReadOnly listener As New HttpListener
    Private ReadOnly videoFolder As String
    Private ReadOnly passwords As New Dictionary(Of String, String)
    Private ReadOnly profiles As New List(Of Profile)
    Private ReadOnly students As New List(Of Student)

    Public Sub New(address As String, dataFile As String, videoFolder As String)
        listener.Prefixes.Add(address)
        Me.videoFolder = videoFolder
        IO.Directory.CreateDirectory(videoFolder)
        For Each line As String In IO.File.ReadAllLines(dataFile)
            Dim f() As String = line.Split(ControlChars.Tab)
            Select Case f(0)
                Case "account" : passwords(f(1)) = f(2)
                Case "profile" : profiles.Add(New Profile With {.ID = CInt(f(1)), .Teacher = f(2), .Name = f(3), .Instrument = f(4)})
                Case "student" : students.Add(New Student With {.ProfileID = CInt(f(1)), .Email = f(2), .Fields = f.Skip(3).ToArray()})
            End Select
        Next
    End Sub

    ''' <summary>Arguments: address, data file, video folder; each has a default.</summary>
    Public Shared Sub Main(args() As String)
        Dim folder As String = AppDomain.CurrentDomain.BaseDirectory
        Dim server As New Server(If(args.Length > 0, args(0), DefaultAddress),
                                 If(args.Length > 1, args(1), IO.Path.Combine(folder, "TordeBexData.txt")),
                                 If(args.Length > 2, args(2), IO.Path.Combine(folder, "Videos")))
        server.Start()
        Console.WriteLine("TordeBex stand-in listening on " & server.listener.Prefixes.First() & " (Ctrl+C stops it)")
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    Public Sub Start()
        listener.Start()
        Dim worker As New Threading.Thread(AddressOf Serve) With {.IsBackground = True}
        worker.Start()
    End Sub

    Public Sub [Stop]()
        listener.Close()
    End Sub

    ' One request at a time, so the data needs no locks.
    Private Sub Serve()
        Do
            Dim context As HttpListenerContext
            Try
                context = listener.GetContext()
            Catch
                Exit Do ' stopped
            End Try
            Using context.Response
                Dim reply As String
                Try
                    context.Response.StatusCode = 200
                    reply = Answer(context.Request)
                Catch ex As Exception
                    context.Response.StatusCode = 500
                    reply = Envelope(Sub(w)
                                         w.WriteStartElement("s", "Fault", SoapNs)
                                         w.WriteElementString("faultcode", "s:Server")
                                         w.WriteElementString("faultstring", ex.Message)
                                         w.WriteEndElement()
                                     End Sub)
                End Try
                Dim bytes() As Byte = Text.Encoding.UTF8.GetBytes(reply)
                context.Response.ContentType = "text/xml; charset=utf-8"
                context.Response.OutputStream.Write(bytes, 0, bytes.Length)
            End Using
        Loop
    End Sub

    Private Function Answer(request As HttpListenerRequest) As String
        Dim action As String = request.Headers("SOAPAction").Trim(""""c)
        Dim operation As String = action.Substring(action.LastIndexOf("/"c) + 1)
        Dim doc As New XmlDocument
        doc.Load(request.InputStream)
        Dim body As XmlElement = CType(doc.GetElementsByTagName("Body", SoapNs)(0).FirstChild, XmlElement)
        Dim arg = Function(name As String) If(body(name, "Muserv")?.InnerText, "")
        Dim email As String = arg("email"), password As String = arg("password")
        Dim known As Boolean = passwords.ContainsKey(email) AndAlso passwords(email) = password
        Dim asteacher As Boolean = arg("asteacher") = "true"
        Dim refused As String = "Err: unknown e-mail or password"
        Dim path As String = IO.Path.Combine(videoFolder, IO.Path.GetFileName(arg("FileName")))
        Dim result As Object
        Select Case operation
            Case "GetAllMyProfiles"
                Dim mine As List(Of Profile) = ProfilesOf(email, asteacher)
                Dim nr As Integer = CInt(arg("ProfDetailNr"))
                result = If(Not known, refused,
                            String.Join(SEP2, mine.Select(Function(p) p.ID & SEP1 & p.Name & SEP1 & p.Instrument)) & SEP3 &
                            StudentBlock(email, asteacher, If(nr >= 0 AndAlso nr < mine.Count, mine(nr).ID, -1)))
            Case "GetSchuelerDaten"
                result = If(Not known, refused, StudentBlock(email, asteacher, CInt(arg("iMyID"))))
            Case "UploadFile"
                Dim student As Student = StudentsOf(email, asteacher, CInt(arg("iMyID"))).
                    FirstOrDefault(Function(s) s.Fields(0) = arg("iSchuelerID"))
                result = known AndAlso student IsNot Nothing
                If CBool(result) Then
                    Dim offset As Long = CLng(arg("Offset"))
                    Using file As New IO.FileStream(path, If(offset = 0, IO.FileMode.Create, IO.FileMode.OpenOrCreate))
                        Dim buffer() As Byte = Convert.FromBase64String(arg("buffer"))
                        file.Position = offset
                        file.Write(buffer, 0, buffer.Length)
                        student.Fields(4) = CStr(file.Length)
                    End Using
                    student.Fields(3) = arg("iLfdNr")
                    student.Fields(5) = arg("msg")
                End If
            Case "DownloadFile"
                result = Nothing ' where the file is missing or read to its end
                If IO.File.Exists(path) Then
                    Dim chunk(ChunkSize - 1) As Byte
                    Using file As IO.FileStream = IO.File.OpenRead(path)
                        file.Position = CLng(arg("Offset"))
                        Dim count As Integer = file.Read(chunk, 0, ChunkSize)
                        If count > 0 Then result = chunk.Take(count).ToArray()
                    End Using
                End If
            Case Else
                Throw New InvalidOperationException("unknown operation " & action)
        End Select
        Return Envelope(Sub(w)
                            w.WriteStartElement(operation & "Response", "Muserv")
                            If TypeOf result Is Byte() Then
                                w.WriteElementString(operation & "Result", "Muserv", Convert.ToBase64String(CType(result, Byte())))
                            ElseIf TypeOf result Is Boolean Then
                                w.WriteElementString(operation & "Result", "Muserv", XmlConvert.ToString(CBool(result)))
                            ElseIf result IsNot Nothing Then
                                w.WriteElementString(operation & "Result", "Muserv", CStr(result))
                            End If
                            w.WriteEndElement()
                        End Sub)
    End Function

    ''' <summary>A teacher's profiles are those he teaches; a student's those he is a student of.</summary>
    Private Function ProfilesOf(email As String, asteacher As Boolean) As List(Of Profile)
        Return profiles.Where(Function(p) If(asteacher, p.Teacher = email,
                                             students.Any(Function(s) s.ProfileID = p.ID AndAlso s.Email = email))).ToList()
    End Function

    ''' <summary>A teacher gets all students of his profile, a student only his own record.</summary>
    Private Function StudentsOf(email As String, asteacher As Boolean, profileID As Integer) As IEnumerable(Of Student)
        Return students.Where(Function(s) s.ProfileID = profileID AndAlso
                                  If(asteacher, profiles.Any(Function(p) p.ID = profileID AndAlso p.Teacher = email), s.Email = email))
    End Function

    Private Function StudentBlock(email As String, asteacher As Boolean, profileID As Integer) As String
        Return String.Join(SEP2, StudentsOf(email, asteacher, profileID).Select(Function(s) String.Join(SEP1, s.Fields)))
    End Function

    Private Shared Function Envelope(writeBody As Action(Of XmlWriter)) As String
        Dim text As New IO.StringWriter
        Using w As XmlWriter = XmlWriter.Create(text, New XmlWriterSettings With {.OmitXmlDeclaration = True})
            w.WriteStartElement("s", "Envelope", SoapNs)
            w.WriteStartElement("s", "Body", SoapNs)
            writeBody(w)
        End Using
        Return text.ToString()
    End Function
End Class
