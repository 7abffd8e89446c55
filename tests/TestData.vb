Module TestData
    ''' <summary>
    ''' Points CG's data and video folders at a new temporary folder and loads its empty local data,
    ''' which gives CG a fresh LfdNr dictionary.
    ''' </summary>
    Function NewDataFolder() As String
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        IO.Directory.CreateDirectory(folder)
        CG.s_DataFolderPath = folder
        CG.s_VideoFolderPath = folder
        CG.tMyProfs = Nothing
        CG.tSchueler = Nothing
        CG.LoadLocalData()
        Return folder
    End Function
End Module
