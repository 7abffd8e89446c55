' Keeps the program's shared state for one session: the profile list, the student list, the
' current selections and a per-ID table of local sequence numbers. SetData, SetMyProfiles and
' SetSchueler parse server text, split by the SEP constants, into these arrays, and GetProfData
' and GetSchuelerData write them back in the same field order. LoadLocalData must run before
' LfdNrLocal can store anything, since it creates the table; SaveLocalData writes the arrays and
' the table to the data folder. Comparing a student's server number iLfdNr with the local number
' drives NeedUpload, NeedDownload, the phase shown per student and the mode GetAppModus picks.
Partial Public Class CG
    ''' <summary>
    ''' Registry app and section names under which the program keeps its settings: the login data
    ''' and the saved profile and student indexes.
    ''' </summary>
    Public Const APPNAME As String = "lorlenor"
    Public Const APPSECTION As String = "VelvevikMML"
    ''' <summary>
    ''' Nested separators: SEP1 goes between the fields of a record, SEP2 between records, and SEP3
    ''' between the profile part and the student part of a SetData text. Parsing splits on the
    ''' coarsest one first.
    ''' </summary>
    Public Const SEP1 As String = "'|'"
    Public Const SEP2 As String = "'||'"
    Public Const SEP3 As String = "'|||'"

    ' Profs with Name and Instrument (from dict_ProfsComboData(key))
    Public Shared tMyProfs() As ProfType

    ' schiler data
    Public Shared tSchueler() As SchuelerDatenType

    ' schueler nr in arraay tSchueler
    Private Shared i_AktProfNr, i_AktSchuelerNr As Integer
    ''' <summary>
    ''' Start index for GetNextDownloadNr's ring search. The search wraps to 0 when it reaches the
    ''' end of tSchueler.
    ''' </summary>
    Public Shared i_AktSchuelerDownloadNr As Integer ' Ringpointer to start next download
    ''' <summary>
    ''' Start index for GetNextUploadNr's ring search, with the same wrap-around.
    ''' </summary>
    Public Shared i_AktSchuelerUploadNr As Integer ' Ringpointer to start next upload
    Public Shared s_MyEmail, s_MyPassw As String
    Public Shared b_Lehrer As Boolean

    ' user profile folder\My Music Lessons
    Public Shared s_MainFolderPath As String
    ''' <summary>
    ''' Folder that VideoExists looks in.
    ''' </summary>
    Public Shared s_VideoFolderPath As String
    ''' <summary>
    ''' Folder for profdata.dat, s_&lt;id&gt;.dat and LfdNr.dat. SaveLocalData returns False when it
    ''' is empty.
    ''' </summary>
    Public Shared s_DataFolderPath As String

    Public Shared s_VideoFormat As String

    ''' <summary>
    ''' Maps a student ID to the sequence number held locally. It stays Nothing until LoadLocalData
    ''' creates it, and while it is Nothing every LfdNrLocal read gives 0 and every write is
    ''' dropped.
    ''' </summary>
    Private Shared di_LfdNrLocal As Dictionary(Of Integer, Short)

    Public Shared i_AppModus As Short

    Public Shared Property ProfileNr As Integer
        Get
            Return i_AktProfNr
        End Get
        Set(ByVal value As Integer)
            ' An out-of-range index is ignored and the old selection kept, unlike SchuelerNr,
            ' which resets to -1.
            If tMyProfs IsNot Nothing AndAlso UBound(tMyProfs) >= value Then
                i_AktProfNr = value
            End If
        End Set
    End Property

    Public Shared ReadOnly Property ProfID As Integer
        Get
            ' Index -1 means private mode (see IsPrivateMode), so there is no profile ID to
            ' return.
            If i_AktProfNr = -1 OrElse i_AktProfNr > UBound(tMyProfs) Then
                Return 0 ' not known
            Else
                Return tMyProfs(i_AktProfNr).iID
            End If
        End Get
    End Property

    Public Shared Property SchuelerNr As Integer
        Get
            Return i_AktSchuelerNr
        End Get
        Set(ByVal value As Integer)
            ' An index past the end, or a missing student array, clears the selection to -1.
            ' AktSchueler then falls back to the first student.
            If tSchueler IsNot Nothing AndAlso UBound(tSchueler) >= value Then
                i_AktSchuelerNr = value
            Else
                i_AktSchuelerNr = -1 'ReSet
            End If
        End Set
    End Property

    Public Shared Property SchuelerID As Integer
        Get
            ' Reads and writes straight through the current index, so SchuelerNr must hold a valid
            ' index first.
            Return tSchueler(i_AktSchuelerNr).iID
        End Get
        Set(ByVal value As Integer)
            tSchueler(i_AktSchuelerNr).iID = value
        End Set
    End Property

    Public Shared Property AktSchueler As SchuelerDatenType
        Get
            ' Reading with no selection also moves the selection to 0, so a later SchuelerNr read
            ' returns 0.
            If i_AktSchuelerNr = -1 Then
                i_AktSchuelerNr = 0
            End If
            Return tSchueler(i_AktSchuelerNr)
        End Get
        Set(ByVal value As SchuelerDatenType)
            tSchueler(i_AktSchuelerNr) = value
        End Set
    End Property

    Public Shared ReadOnly Property IsPrivateMode As Boolean
        Get
            ' In private mode SaveLocalData writes s_0.dat instead of profdata.dat and
            ' s_<ProfID>.dat.
            Return i_AktProfNr = -1
        End Get
    End Property

    Public Shared Property LfdNrLocal(ByVal id As Integer) As Short
        Get
            ' Unknown IDs and a table not yet loaded both read as 0, the same as a student never
            ' changed locally.
            If di_LfdNrLocal Is Nothing Then
                Return 0
            End If
            If Not di_LfdNrLocal.ContainsKey(id) Then
                Return 0
            End If
            Return di_LfdNrLocal(id)
        End Get
        Set(value As Short)
            If Not di_LfdNrLocal Is Nothing Then
                If di_LfdNrLocal.ContainsKey(id) Then
                    di_LfdNrLocal(id) = value
                Else
                    di_LfdNrLocal.Add(id, value)
                End If
            End If
        End Set
    End Property

    Public Shared Function GetAppModus() As Short
        ' Online, it gives ONLINE_POST when at least one student's local number is ahead of the
        ' server's, and ONLINE_GET otherwise. Offline, it gives OFFLINE_RECORD when no student
        ' list is loaded, and OFFLINE_PROCESS otherwise.
        If My.Computer.Network.IsAvailable Then
            If NeededUploads() > 0 Then
                Return LoginModes.ONLINE_POST
            End If
            Return LoginModes.ONLINE_GET
        End If
        If tSchueler Is Nothing Then
            Return LoginModes.OFFLINE_RECORD
        End If
        Return LoginModes.OFFLINE_PROCESS
    End Function

    ''' <summary>
    ''' Marks a student as changed here by moving the local number one step past the server's, then
    ''' onto this side's parity: teachers end on even numbers, students on odd ones. Example: server
    ''' 4 gives 5; a teacher moves on to 6, a student keeps 5. For ID 0 the parity step is skipped.
    ''' </summary>
    Public Shared Function SchuelerDatenUpdate(ByRef t As SchuelerDatenType, ByVal msg As String) As Boolean
        Dim server, local As Integer
        server = t.iLfdNr
        local = LfdNrLocal(t.iID)
        t.sMsg = msg
        ' A local number already ahead of the server means a change is not yet uploaded. Only sMsg
        ' is set, and False is returned.
        If local > server Then Return False ' Something wrong
        local = server + 1
        If t.iID > 0 Then
            ' teacher increments by students
            If local Mod 2 = 0 Then
                If Not b_Lehrer Then
                    local += 1
                End If
            Else
                If b_Lehrer Then
                    local += 1
                End If
            End If
        End If
        ' Stored only if the table exists. The record's iLfdNr keeps the server value, so
        ' NeedUpload now reports true.
        LfdNrLocal(t.iID) = CShort(local)
        Return True
    End Function

    Public Shared Function UpdateSchuelerPhase(ByVal iNr As Integer) As Boolean
        Dim serversn, localsn, vergleich As Short
        ' iLfdNr must fit in a Short, or CShort throws.
        serversn = CShort(tSchueler(iNr).iLfdNr)
        localsn = LfdNrLocal(tSchueler(iNr).iID)
        vergleich = localsn - serversn
        ' With equal numbers, the parity of the server number tells whose turn it is. Even means
        ' the teacher wrote last, so a student gets phase 2 (edit) and a teacher phase 0 (done);
        ' odd is the reverse. Phase 0 returns False.
        If vergleich = 0 Then
            If serversn Mod 2 = 0 Then
                If b_Lehrer Then
                    tSchueler(iNr).iPhase = 0
                    Return False
                Else
                    tSchueler(iNr).iPhase = 2
                End If
            Else
                If b_Lehrer Then
                    tSchueler(iNr).iPhase = 2
                Else
                    tSchueler(iNr).iPhase = 0
                    Return False
                End If
            End If
        ElseIf vergleich >= 1 AndAlso vergleich <= 9999 Then
            ' Local number ahead by 1 to 9999 gives phase 3: an upload is pending.
            tSchueler(iNr).iPhase = 3
        ElseIf vergleich >= -9999 AndAlso vergleich <= -1 Then
            ' Local number behind by 1 to 9999 gives phase 1: a download is pending. Larger gaps
            ' fall to the Else, leave iPhase unchanged and return False.
            tSchueler(iNr).iPhase = 1
        Else
            Return False
        End If
        Return True
    End Function

    Public Shared Function UpdateSchuelerPhasen() As Boolean
        If tSchueler Is Nothing Then Return False
        ' The result of each single call is dropped; False comes only when no student list exists.
        For i = 0 To UBound(tSchueler)
            UpdateSchuelerPhase(i)
        Next
        Return True
    End Function

    Public Shared Function NeededUploads() As Integer
        If tSchueler Is Nothing Then Return 0
        Dim res, i As Integer
        For i = 0 To UBound(tSchueler)
            If NeedUpload(i) Then res += 1
        Next
        Return res
    End Function

    Private Shared Function NeedUpload(ByVal SchuelerNr As Integer) As Boolean
        ' return true needs upload
        If tSchueler(SchuelerNr).iID = 0 Then Return False
        Dim localsn, serversn As Short
        serversn = CShort(tSchueler(SchuelerNr).iLfdNr)
        localsn = LfdNrLocal(tSchueler(SchuelerNr).iID)
        Return serversn < localsn
    End Function

    Public Shared Function NeedUpload(ByVal t As SchuelerDatenType) As Boolean
        ' true if needed upload
        Dim localsn, serversn As Short
        ' Same comparison on a passed record, so it also works for a record not stored in
        ' tSchueler.
        serversn = CShort(t.iLfdNr)
        localsn = LfdNrLocal(t.iID)
        Return serversn < localsn
    End Function

    Private Shared Function NeedDownload(ByVal SchuelerNr As Integer) As Boolean
        ' return true needs download
        Dim serversn, localsn As Short
        serversn = CShort(tSchueler(SchuelerNr).iLfdNr)
        localsn = LfdNrLocal(tSchueler(SchuelerNr).iID)
        ' Server ahead of local means the other side wrote last. A student with no local entry
        ' reads as 0, so it needs a download whenever the server number is positive.
        Return serversn > localsn
    End Function

    Public Shared Function NeededDownloads() As Integer
        If tSchueler Is Nothing Then Return 0
        Dim res, i As Integer
        For i = 0 To UBound(tSchueler)
            If NeedDownload(i) Then res += 1
        Next
        Return res
    End Function

    Public Shared Function GetNextUploadNr() As Integer
        If tSchueler Is Nothing Then Return -1
        Dim start, i As Integer
        ' Ring search from the saved pointer to the end, then from 0 up to just before the
        ' pointer. Example with 5 students and pointer 3: indexes 3, 4, 0, 1, 2. A pointer past
        ' the end skips the first loop, and the second covers the whole array. -1 means nothing to
        ' upload.
        start = i_AktSchuelerUploadNr
        For i = start To UBound(tSchueler)
            If NeedUpload(i) Then Return i
        Next
        For i = 0 To Math.Min(start - 1, UBound(tSchueler))
            If NeedUpload(i) Then Return i
        Next
        Return -1
    End Function

    Public Shared Function GetNextDownloadNr() As Integer
        If tSchueler Is Nothing Then Return -1
        Dim start, i As Integer
        ' Same ring search as GetNextUploadNr, driven by the download pointer.
        start = i_AktSchuelerDownloadNr
        For i = start To UBound(tSchueler)
            If NeedDownload(i) Then Return i
        Next
        For i = 0 To Math.Min(start - 1, UBound(tSchueler))
            If NeedDownload(i) Then Return i
        Next
        Return -1
    End Function

    Public Shared Function GetVideoFileName(t As SchuelerDatenType, Optional fromdictionary As Boolean = False) As String
        ' The number is the server's iLfdNr, or the local one when fromdictionary is set. Example:
        ' ID 42 and number 7 give v_0000000042_007.wmv; ID 0 and number 7 give MyVideo_007.wmv.
        Dim lfdnr As Short = CShort(t.iLfdNr)
        If fromdictionary Then lfdnr = LfdNrLocal(t.iID)
        If t.iID = 0 Then
            Return "MyVideo_" + lfdnr.ToString("000") + ".wmv"
        Else
            Return "v_" + t.iID.ToString("0000000000") + "_" + lfdnr.ToString("000") + ".wmv"
        End If
    End Function

    Public Shared Function VideoExists(filename As String) As Boolean
        Dim str As String = s_VideoFolderPath + "\" + filename
        ' A name with no dot gets the .wmv extension before the check.
        If Not filename.Contains(".") Then str = str + ".wmv"
        Return IO.File.Exists(str)
    End Function

    Public Shared Function TextEncode(sText As String, Optional ByVal decode As Boolean = False) As String
        Dim strbase64 As String =
            "opqabKmnxyLMNOPcdRYZ-_123STglzABefQW89X45rstuDEFvw6CGHIJUV7hijk"
        ' Each character found in the alphabet moves by a pseudo-random 1 to 14 places, down when
        ' encoding and up when decoding, wrapping round the alphabet's length. Characters outside
        ' it are copied unchanged and use no random number. The generator is seeded from a
        ' constant plus the text length, and the output keeps that length, so decoding replays the
        ' same offsets.
        Dim iAnzahl As Short = CShort(Len(strbase64)), iIndex As Short
        Dim sResult As New Text.StringBuilder
        Dim ind As Short
        Dim iRnd As New Random(37481 + Len(sText))
        '
        For ind = 1 To CShort(Len(sText))
            iIndex = CShort(InStr(strbase64, Mid(sText, ind, 1)))
            If iIndex > 0 Then
                If decode Then
                    iIndex = CShort(iIndex + iRnd.Next(1, 15))
                Else
                    iIndex = CShort(iIndex - iRnd.Next(1, 15))
                End If
                If iIndex > iAnzahl Then
                    iIndex -= iAnzahl
                End If
                If iIndex < 1 Then
                    iIndex += iAnzahl
                End If
                sResult.Append(Mid(strbase64, iIndex, 1))
            Else
                sResult.Append(Mid(sText, ind, 1)) ' Fehler bearbeiten
            End If
        Next ind
        '
        Return sResult.ToString
    End Function

    Public Shared Function SetData(text As String, mitSchuelerData As Boolean) As Integer
        Dim res, pos As Integer
        Dim s_profs As String
        Dim s_schueler As String
        ' The profile array, and the student array when mitSchuelerData is set, are cleared first.
        ' Empty, missing or "Err:"-prefixed text therefore leaves them Nothing and returns 0.
        tMyProfs = Nothing
        If mitSchuelerData Then tSchueler = Nothing
        If text Is Nothing OrElse text = "" OrElse text.StartsWith("Err:") Then Return 0

        ' cut off the schueler data
        s_profs = text
        s_schueler = Nothing
        ' Profiles come before SEP3 and students after it; pos + 5 skips the five characters of
        ' SEP3. Without SEP3 the whole text is profiles and the student part stays Nothing.
        pos = InStr(text, SEP3)
        If pos > 0 Then
            s_profs = Mid(s_profs, 1, pos - 1)
            s_schueler = Mid(text, pos + 5)
        End If

        ' Only the number of profiles is returned; the student count is not reported.
        res = SetMyProfiles(s_profs)
        If mitSchuelerData Then
            SetSchueler(s_schueler)
        End If

        Return res
    End Function

    ''' <summary>
    ''' One ProfType per SEP2 record, in GetProfData's field order. Empty or missing text leaves a
    ''' single empty entry (iID 0) and gives 0; otherwise the number of records read.
    ''' </summary>
    Public Shared Function SetMyProfiles(text As String) As Integer
        tMyProfs = Split(text, SEP2).Select(Function(record) New ProfType(record)).ToArray()
        ' In VB, Nothing compares equal to "", so a missing part also returns 0.
        Return If(text = "", 0, tMyProfs.Length)
    End Function

    ''' <summary>
    ''' One SchuelerDatenType per SEP2 record, in GetSchuelerData's field order. Empty or missing
    ''' text leaves a single empty entry (iID 0), which FillListSchueler takes as the empty list.
    ''' </summary>
    Public Shared Function SetSchueler(text As String) As Integer
        tSchueler = Split(text, SEP2).Select(Function(record) New SchuelerDatenType(record)).ToArray()
        Return If(text = "", 0, tSchueler.Length)
    End Function

    Public Shared Function SetSchuelerPrivatMode() As Integer
        ' Private mode keeps its students in s_0.dat. Without that file, one empty student is set
        ' up with server number 1 and local number 1; the local number is kept only if the table
        ' is loaded.
        Dim file As String = s_DataFolderPath + "\s_0.dat"
        If IO.File.Exists(file) Then
            Dim s As String = IO.File.ReadAllText(file)
            Return SetSchueler(s)
        End If
        ' else:
        ReDim tSchueler(0)
        tSchueler(0).iLfdNr = 1
        LfdNrLocal(0) = 1
        '
        Return 0
    End Function

    ''' <summary>
    ''' Writes ID, name and instrument per profile, joined by SEP1, with records joined by SEP2.
    ''' This is the order ProfType's constructor reads back.
    ''' </summary>
    Public Shared Function GetProfData() As String
        If tMyProfs Is Nothing Then Return ""
        Dim res As New Text.StringBuilder(), iNr As Integer
        For iNr = 0 To UBound(tMyProfs)
            With tMyProfs(iNr)
                If iNr > 0 Then
                    res.Append(SEP2)
                End If
                res.Append(.iID & SEP1 & .Name & SEP1 & .Instrument)
            End With
        Next
        '
        GetProfData = res.ToString
    End Function

    ''' <summary>
    ''' Writes eight fields per student in the order SchuelerDatenType's constructor expects. sImage
    ''' is not written; the constructor sets it.
    ''' </summary>
    Public Shared Function GetSchuelerData() As String
        If tSchueler Is Nothing Then Return ""
        Dim res As New Text.StringBuilder(), iNr As Integer
        For iNr = 0 To UBound(tSchueler)
            With tSchueler(iNr)
                If iNr > 0 Then
                    res.Append(SEP2)
                End If
                res.Append(.iID & SEP1 & .Name & SEP1 & .iStatus & SEP1 & .iLfdNr & SEP1 &
                           .iFileSize & SEP1 & .sMsg & SEP1 & .sZusatzLinks & SEP1 & .iPhase)
            End With
        Next
        '
        GetSchuelerData = res.ToString
    End Function

    Public Shared Function SaveLocalData() As Boolean
        ' profile optional
        Dim tmpProfData As String = GetProfData()
        Dim tmpSchuelerData As String = GetSchuelerData()
        Dim folder As String
        folder = CG.s_DataFolderPath
        ' Without a data folder, nothing is written.
        If folder Is Nothing OrElse folder = "" Then Return False
        ' The arrays are written only when GetProfData gives text. Private mode writes only
        ' s_0.dat; otherwise profdata.dat and s_<ProfID>.dat are written, so each profile keeps
        ' its own student file.
        If Not tmpProfData Is Nothing AndAlso tmpProfData <> "" Then
            If IsPrivateMode Then
                ' schueler as private person
                IO.File.WriteAllText(folder & "\s_0.dat", tmpSchuelerData, System.Text.Encoding.UTF8)
            Else
                IO.File.WriteAllText(folder & "\profdata.dat", tmpProfData, System.Text.Encoding.UTF8)
                IO.File.WriteAllText(folder & "\s_" & ProfID & ".dat", tmpSchuelerData, System.Text.Encoding.UTF8)
            End If
        End If
        ' nummers
        Dim sb As New System.Text.StringBuilder, key As Integer
        ' LfdNr.dat holds one id;number line per table entry. It is written even when the table is
        ' empty or missing.
        If Not di_LfdNrLocal Is Nothing Then
            For Each key In di_LfdNrLocal.Keys
                sb.AppendLine(key & ";" & di_LfdNrLocal(key))
            Next
        End If
        IO.File.WriteAllText(folder & "\LfdNr.dat", sb.ToString, System.Text.Encoding.Default)
        '
        Return True
    End Function

    Public Shared Function LoadLocalData() As Boolean
        Dim folder As String
        Dim filepath As String
        Dim tmpProfData As String
        Dim tmpSchuelerData As String
        Dim tmpLfdNr() As String
        Dim pnr, snr As Integer

        folder = CG.s_DataFolderPath
        ' Profile data
        filepath = folder & "\profdata.dat"
        ' Profiles load first because ProfID, taken from the selected profile, names the student
        ' file read next.
        If IO.File.Exists(filepath) Then
            tmpProfData = IO.File.ReadAllText(filepath, System.Text.Encoding.Default)
            SetMyProfiles(tmpProfData)
        End If
        ' Without a profile file, one empty profile (ID 0) is created, so UBound and ProfID work
        ' below.
        If tMyProfs Is Nothing Then
            ReDim tMyProfs(0)
        End If
        ' The index saved in the registry is used only if it lies within the array.
        pnr = CInt(Val(GetSetting(CG.APPNAME, CG.APPSECTION, "profnr", "0")))
        If pnr <= UBound(tMyProfs) Then
            CG.i_AktProfNr = pnr
        End If

        ' Schuelerdaten
        filepath = folder & "\s_" & CG.ProfID & ".dat"
        If IO.File.Exists(filepath) Then
            tmpSchuelerData = IO.File.ReadAllText(filepath, System.Text.Encoding.Default)
            SetSchueler(tmpSchuelerData)
        End If
        If tSchueler Is Nothing Then ReDim tSchueler(0)
        snr = CInt(Val(GetSetting(CG.APPNAME, CG.APPSECTION, "schuelernr", "0")))
        If snr <= UBound(tSchueler) Then
            CG.i_AktSchuelerNr = snr
        End If

        ' nummers
        di_LfdNrLocal = New Dictionary(Of Integer, Short)
        ' The table is created anew on every load, so only entries in LfdNr.dat survive. Each line
        ' with a semicolon gives id;number.
        filepath = folder & "\LfdNr.dat"
        If IO.File.Exists(filepath) Then
            tmpLfdNr = IO.File.ReadAllLines(filepath, System.Text.Encoding.Default)
            Dim lNr As String
            Dim lNumbers() As String
            For Each lNr In tmpLfdNr
                If lNr.Contains(";") Then
                    lNumbers = Split(lNr, ";")
                    di_LfdNrLocal.Add(CInt(Val(lNumbers(0))), CShort(Val(lNumbers(1))))
                End If
            Next
        End If

        ' Phases need both the arrays and the table, so they are worked out last.
        UpdateSchuelerPhasen()
        '
        Return tMyProfs(0).iID > 0 And tSchueler(0).iID > 0
    End Function
End Class

''' <summary>
''' The codes that CG.GetAppModus returns and WinLogin.LoginModus holds.
''' </summary>
Public Enum LoginModes As Short
    OFFLINE_RECORD = 0 ' offline with no students: private recording
    ONLINE_GET = 1 ' download
    OFFLINE_PROCESS = 2 ' offline editing
    ONLINE_POST = 3 ' upload
End Enum

''' <summary>
''' A profile record parsed from one SEP1-split string. Fewer than three fields leave iID 0 and both
''' strings Nothing.
''' </summary>
Public Structure ProfType
    Public iID As Integer
    Public sName As String
    Public sInstrument As String

    Public Sub New(profstring As String)
        Dim datenArr() As String
        datenArr = Split(profstring, CG.SEP1)
        If UBound(datenArr) >= 2 Then
            iID = CInt(Val(datenArr(0)))
            sName = datenArr(1)
            sInstrument = datenArr(2)
        End If
    End Sub

    Public Property Name As String
        Get
            Return sName
        End Get
        Set(value As String)
            sName = value
        End Set
    End Property

    Public Property Instrument As String
        Get
            Return sInstrument
        End Get
        Set(value As String)
            sInstrument = value
        End Set
    End Property
End Structure

''' <summary>
''' A student record parsed from one SEP1-split string. iLfdNr is the server's sequence number,
''' which is compared against CG.LfdNrLocal.
''' </summary>
Public Structure SchuelerDatenType
    Public iID, iLfdNr, iFileSize As Integer
    Public iStatus, iPhase As Short
    Public sName, sMsg, sZusatzLinks, sImage As String

    Public Sub New(datenstring As String)
        Dim datenArr() As String
        datenArr = Split(datenstring, CG.SEP1)
        ' At least six fields are needed; otherwise every field stays default, sImage included.
        ' Links and phase are read only when present.
        If UBound(datenArr) >= 5 Then
            iID = CInt(Val(datenArr(0)))
            sName = datenArr(1)
            iStatus = CShort(Val(datenArr(2)))
            iLfdNr = CInt(Val(datenArr(3)))
            iFileSize = CInt(Val(datenArr(4)))
            sMsg = datenArr(5)
            If UBound(datenArr) >= 6 Then
                sZusatzLinks = datenArr(6)
            End If
            If UBound(datenArr) >= 7 Then
                iPhase = CShort(Val(datenArr(7)))
            End If
            sImage = "/MyMusicLessons;component/Images/a_ok.gif"
        End If
    End Sub

    Public Property Name As String
        Get
            Return sName
        End Get
        Set(value As String)
            sName = value
        End Set
    End Property

    Public Property Image As String
        Get
            ' Icon chosen from iPhase, as set by CG.UpdateSchuelerPhase. The setter discards its
            ' value.
            Select Case iPhase
                Case 1 : Return "/MyMusicLessons;component/Images/a_down.gif"
                Case 2 : Return "/MyMusicLessons;component/Images/a_right.gif"
                Case 3 : Return "/MyMusicLessons;component/Images/a_up.gif"
                Case Else : Return "/MyMusicLessons;component/Images/a_ok.gif"
            End Select
        End Get
        Set(value As String)
        End Set
    End Property

    Public Property Phase As String
        Get
            ' Label for the same phase codes; 0 and unknown values give the finished label.
            Select Case iPhase
                Case 1 : Return "Download"
                Case 2 : Return "Editieren"
                Case 3 : Return "Upload"
                Case Else : Return "Fertig"
            End Select
        End Get
        Set(value As String)
        End Set
    End Property

End Structure
