Imports System.IO.Compression

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The program reads its files from the working folder, so each test runs in a fresh one.
''' </summary>
Module WorkFolder
    Public Sub Create()
        Dim folder As String = Path.Combine(Path.GetTempPath(), "fow-tests", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Environment.CurrentDirectory = folder
    End Sub

    ''' <summary>
    ''' Writes a zip archive with the given entry names and texts.
    ''' </summary>
    Public Sub WriteZip(ByVal filename As String, ByVal ParamArray entries() As String)
        Directory.CreateDirectory(Path.GetDirectoryName(filename))
        Using archive As New ZipArchive(File.Create(filename), ZipArchiveMode.Create)
            For i As Integer = 0 To entries.Length - 1 Step 2
                Using writer As New StreamWriter(archive.CreateEntry(entries(i)).Open())
                    writer.Write(entries(i + 1))
                End Using
            Next
        End Using
    End Sub
End Module
