''' <summary>
''' Builds a throwaway library under the temp folder, runs the control's missing-cover scan on it
''' and checks which folders it reports. Only the two music folders without a cover file are
''' expected. The other folders hold music next to cover.jpg, folder.jpg, cover.png or
''' Album_Large.jpg, hold no music, or cannot be read, and the test fails if any of them is
''' reported.
''' </summary>
Public Class ScanTests
    ' Writes empty files under Root, each given by its path below it.
    Shared Sub MakeFiles(ByVal Root As String, ByVal ParamArray Files() As String)
        For Each File As String In Files
            Dim FullName As String = Path.Combine(Root, File)
            Directory.CreateDirectory(Path.GetDirectoryName(FullName))
            ' Empty files are enough, since the test expects the scan to go by file names alone.
            IO.File.WriteAllBytes(FullName, {})
        Next
    End Sub

    <Fact>
    Public Sub ScanListsTheFoldersWithMusicAndNoCover()
        ' A fresh folder name for each run, so files left by an earlier run are not scanned.
        Dim Root As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
        MakeFiles(Root, "The Testers/Great Album (2001) CD1/01.mp3", "Other Band/Second/02.wma",
                  "The Testers/Covered/01.mp3", "The Testers/Covered/cover.jpg",
                  "The Testers/Folder/01.flac", "The Testers/Folder/folder.jpg",
                  "The Testers/Pattern/01.ogg", "The Testers/Pattern/cover.png",
                  "The Testers/Large/01.mp3", "The Testers/Large/Album_Large.jpg",
                  "The Testers/NoMusic/notes.txt", "Locked/notes.txt")
        ' A folder the user may not read is passed over (root reads it all the same).
        Process.Start("chmod", "000 " & Path.Combine(Root, "Locked")).WaitForExit()
        Using H As New Host
            Dim WorkingDir As TextBox = H.Find(Of TextBox)("AAD_WorkingDir")
            Dim Scan As Button = H.Find(Of Button)("AAD_MissingCovers")
            WorkingDir.Text = Path.Combine(Root, "missing")
            ' The scan button is enabled only while the working folder exists.
            Assert.False(Scan.Enabled)
            WorkingDir.Text = Root
            Assert.True(Scan.Enabled)
            Scan.PerformClick()

            Dim Lines As List(Of String) = H.Find(Of ListBox)("AAD_Output").Items.Cast(Of String).ToList()
            Assert.Equal("These folders do not contain Album Art files: ", Lines.First())
            Assert.Equal("Done!", Lines.Last())
            ' Drops the header and "Done!" and sorts the rest, so the order in which folders are
            ' visited does not matter; each entry is "  >> ..." followed by the folder's path
            ' below the working folder.
            Dim Found As List(Of String) = Lines.Skip(1).Take(Lines.Count - 2).ToList()
            Found.Sort()
            Assert.Equal({"  >> ...\Other Band\Second", "  >> ...\The Testers\Great Album (2001) CD1"}, Found)
        End Using
    End Sub
End Class
