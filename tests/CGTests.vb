Imports Xunit

''' <summary>CG's rules, grouped by rule.</summary>
Public Class CGTests

    ''' <summary>
    ''' Two profiles with IDs 1 and 2; fields are separated by '|' and entries by '||'.
    ''' </summary>
    Const Profs As String = "1'|'Klavier Dienstag'|'Klavier'||'2'|'Gitarre Freitag'|'Gitarre"
    ''' <summary>
    ''' Three student records of eight fields each, in the order id, name, status, lfdnr, filesize,
    ''' msg, links, phase, as the checks on the third record below show.
    ''' </summary>
    Const Students As String = "11'|'Anna'|'1'|'4'|'2048'|'Tonleitern'|''|'0'||'12'|'Ben'|'0'|'5'|'0'|''|''|'0'||'" &
                               "13'|'Cem'|'1'|'6'|'4096'|'Etüde'|'Link'|'2"

    ' ----- Server text: SetData, SetMyProfiles, SetSchueler

    <Fact>
    Public Sub SetData_FillsBothListsFieldByField_AndGivesTheTextBack()
        ' The expected 2 equals the number of profiles in Profs, not the three students.
        Assert.Equal(2, CG.SetData(Profs & CG.SEP3 & Students, True))
        Assert.Equal({"Gitarre Freitag", "Gitarre"}, {CG.tMyProfs(1).Name, CG.tMyProfs(1).Instrument})
        Assert.Equal(2, CG.tMyProfs(1).iID)
        Assert.Equal(3, CG.tSchueler.Length)
        With CG.tSchueler(2)
            Assert.Equal({13, 1, 6, 4096, 2}, {.iID, .iStatus, .iLfdNr, .iFileSize, .iPhase})
            Assert.Equal({"Cem", "Etüde", "Link"}, {.Name, .sMsg, .sZusatzLinks})
        End With
        ' The getters are expected to rebuild the exact input texts.
        Assert.Equal(Profs, CG.GetProfData())
        Assert.Equal(Students, CG.GetSchuelerData())
    End Sub

    <Fact>
    Public Sub SetData_ErrorAndEmptyText_GiveZeroAndClearTheLists()
        CG.SetData(Profs & CG.SEP3 & Students, True)
        CG.ProfileNr = -1
        Assert.Equal(0, CG.SetData("Err: unknown e-mail or password", True))
        Assert.Null(CG.tMyProfs)
        Assert.Null(CG.tSchueler)
        Assert.Equal(0, CG.ProfID) ' private mode, no profile list
        Assert.Equal(0, CG.SetData("", True))
        ' An empty s_N.dat, as SetProfileNr creates it, leaves the single empty entry.
        Assert.Equal(0, CG.SetSchueler(""))
        Assert.Equal(0, CG.tSchueler.Single().iID)
    End Sub

    ' ----- Sequence numbers

    <Theory>
    <InlineData(4, False, 5)>
    <InlineData(4, True, 6)>
    <InlineData(5, True, 6)>
    <InlineData(5, False, 7)>
    Public Sub SchuelerDatenUpdate_GivesTeacherEvenAndStudentOddNumbers(server As Integer, teacher As Boolean, expected As Integer)
        NewDataFolder()
        CG.b_Lehrer = teacher
        Assert.True(CG.SchuelerDatenUpdate(New SchuelerDatenType With {.iID = 42, .iLfdNr = server}, "Kommentar"))
        Assert.Equal(expected, CInt(CG.LfdNrLocal(42)))
    End Sub

    <Fact>
    Public Sub SchuelerDatenUpdate_PrivateModeAddsOne_LocalAheadKeepsTheNumber()
        NewDataFolder()
        CG.b_Lehrer = True
        ' iID 0 with server number 4 is expected to give 5, one above, whatever the role.
        Assert.True(CG.SchuelerDatenUpdate(New SchuelerDatenType With {.iLfdNr = 4}, ""))
        Assert.Equal(5S, CG.LfdNrLocal(0))
        ' With the local number 8 already ahead of the server's 6, the call is expected to return
        ' False and keep 8, though the message is still written into t.sMsg.
        CG.LfdNrLocal(42) = 8
        Dim t As New SchuelerDatenType With {.iID = 42, .iLfdNr = 6}
        Assert.False(CG.SchuelerDatenUpdate(t, "neu"))
        Assert.Equal(8S, CG.LfdNrLocal(42))
        Assert.Equal("neu", t.sMsg)
    End Sub

    ''' <summary>
    ''' The columns are server number, local number, role, expected phase and expected result. With
    ''' equal numbers, the phase is 2 when the number's parity belongs to the other role and 0
    ''' otherwise; a local number ahead gives phase 3, and a server number ahead gives phase 1.
    ''' </summary>
    <Theory>
    <InlineData(4, 4, True, 0, False)>
    <InlineData(4, 4, False, 2, True)>
    <InlineData(5, 5, True, 2, True)>
    <InlineData(5, 5, False, 0, False)>
    <InlineData(4, 6, True, 3, True)>
    <InlineData(6, 4, False, 1, True)>
    Public Sub UpdateSchuelerPhase_FollowsTheNumbersAndTheRole(server As Integer, local As Short, teacher As Boolean, phase As Short, result As Boolean)
        NewDataFolder()
        CG.b_Lehrer = teacher
        CG.tSchueler = {New SchuelerDatenType With {.iID = 42, .iLfdNr = server}}
        CG.LfdNrLocal(42) = local
        Assert.Equal(result, CG.UpdateSchuelerPhase(0))
        Assert.Equal(phase, CG.tSchueler(0).iPhase)
    End Sub

    ' ----- Pending work

    <Fact>
    Public Sub PendingWork_IsCountedAndScannedAsARing()
        NewDataFolder()
        CG.tSchueler = {New SchuelerDatenType With {.iID = 1, .iLfdNr = 2}, New SchuelerDatenType With {.iID = 2, .iLfdNr = 2},
                        New SchuelerDatenType With {.iID = 3, .iLfdNr = 2}, New SchuelerDatenType With {.iID = 0}}
        ' Only id 1, whose local 3 is ahead of the server's 2, is expected to count as an upload;
        ' id 3 has no local number set, and it is the one expected download.
        CG.LfdNrLocal(1) = 3 ' upload
        CG.LfdNrLocal(2) = 2
        CG.LfdNrLocal(0) = 1 ' ahead, but an entry with iID 0 is never uploaded
        Assert.Equal(1, CG.NeededUploads())
        Assert.Equal(1, CG.NeededDownloads()) ' id 3
        ' From pointer 1 the scan is expected to wrap past the end to index 0; from pointer 3 it
        ' is expected to find id 3 at index 2.
        CG.i_AktSchuelerUploadNr = 1
        Assert.Equal(0, CG.GetNextUploadNr())
        CG.i_AktSchuelerDownloadNr = 3
        Assert.Equal(2, CG.GetNextDownloadNr())
        CG.LfdNrLocal(1) = 2
        CG.LfdNrLocal(3) = 2
        Assert.Equal(-1, CG.GetNextUploadNr())
        Assert.Equal(-1, CG.GetNextDownloadNr())
        ' Pointers left past the end of a list that was reloaded shorter
        CG.i_AktSchuelerUploadNr = 9
        CG.i_AktSchuelerDownloadNr = 9
        Assert.Equal(-1, CG.GetNextUploadNr())
        Assert.Equal(-1, CG.GetNextDownloadNr())
    End Sub

    ' ----- Local data

    <Fact>
    Public Sub LocalData_SavedThenLoaded_BringsBackProfilesStudentsNumbersAndProfile()
        Dim folder As String = NewDataFolder()
        CG.SetData(Profs & CG.SEP3 & Students, True)
        CG.ProfileNr = 1
        CG.LfdNrLocal(11) = 7
        ' SaveSetting writes to the current user's Visual Basic settings in the registry, so the
        ' Finally block removes the entry even when an assertion fails.
        SaveSetting(CG.APPNAME, CG.APPSECTION, "profnr", "1")
        Try
            Assert.True(CG.SaveLocalData())
            ' ProfileNr 1 picks the second profile, whose ID is 2, which is why the file is
            ' s_2.dat.
            Assert.True(IO.File.Exists(IO.Path.Combine(folder, "s_2.dat")))
            ' Clearing the in-memory state makes LoadLocalData restore everything from the saved
            ' file and the setting.
            CG.tMyProfs = Nothing
            CG.tSchueler = Nothing
            CG.ProfileNr = 0
            Assert.True(CG.LoadLocalData())
        Finally
            DeleteSetting(CG.APPNAME, CG.APPSECTION, "profnr")
        End Try
        Assert.Equal(Profs, CG.GetProfData())
        Assert.Equal(1, CG.ProfileNr)
        Assert.Equal({11, 12, 13}, CG.tSchueler.Select(Function(s) s.iID))
        Assert.Equal(7S, CG.LfdNrLocal(11))
    End Sub

    <Fact>
    Public Sub PrivateMode_KeepsItsStudentsInS0()
        Dim folder As String = NewDataFolder()
        Assert.Equal(0, CG.SetSchuelerPrivatMode())
        Assert.Equal(1, CG.tSchueler.Single().iLfdNr)
        Assert.Equal(1S, CG.LfdNrLocal(0))

        ' The record has only six fields and id 0. With ProfileNr at -1 it is saved, and
        ' SetSchuelerPrivatMode is then expected to reload it and return 1.
        CG.SetData(Profs & CG.SEP3 & "0'|'Ich'|'0'|'3'|'0'|'Notiz", True)
        CG.ProfileNr = -1
        Assert.True(CG.SaveLocalData())
        Assert.Equal(1, CG.SetSchuelerPrivatMode())
        Assert.Equal({3, "Notiz"}, {CG.tSchueler.Single().iLfdNr, CG.tSchueler.Single().sMsg})
    End Sub

    ' ----- Names and storage

    <Fact>
    Public Sub VideoFileNames_ByServerAndLocalNumber_AndVideoExists()
        NewDataFolder()
        CG.LfdNrLocal(42) = 9
        ' With no id, the name is expected to be MyVideo_ plus the number padded to three digits.
        ' With an id, it is v_, the id padded to ten digits, _, and the number, where True takes
        ' the local 9 instead of the server's 7.
        Assert.Equal("MyVideo_007.wmv", CG.GetVideoFileName(New SchuelerDatenType With {.iLfdNr = 7}))
        Dim t As New SchuelerDatenType With {.iID = 42, .iLfdNr = 7}
        Assert.Equal("v_0000000042_007.wmv", CG.GetVideoFileName(t))
        Assert.Equal("v_0000000042_009.wmv", CG.GetVideoFileName(t, True))
        IO.File.WriteAllText(IO.Path.Combine(CG.s_VideoFolderPath, "v_0000000042_009.wmv"), "")
        ' VideoExists is expected to take the name without its extension, so passing ".wmv" gives
        ' False.
        Assert.True(CG.VideoExists("v_0000000042_009"))
        Assert.False(CG.VideoExists("v_0000000042_007.wmv"))
    End Sub

    <Fact>
    Public Sub TextEncode_DecodeGivesTheTextBack()
        ' The second argument True is expected to decode what the single-argument call encoded.
        Dim encoded As String = CG.TextEncode("Geheim-Passwort 42!")
        Assert.NotEqual("Geheim-Passwort 42!", encoded)
        Assert.Equal("Geheim-Passwort 42!", CG.TextEncode(encoded, True))
    End Sub
End Class
