''' <summary>
''' Checks the exact bytes saved for a folder, a single file and a piece that spans two files. Each
''' case is built in a fresh temporary folder and compared as text with a hand-built bencoded
''' string.
''' </summary>
Public Class MetainfoTests

    ''' <summary>
    ''' Code page 28591 maps each byte to one character, so digests survive as strings.
    ''' </summary>
    Private Shared ReadOnly Latin1 As Encoding = Encoding.GetEncoding(28591)
    Private Shared ReadOnly Tracker As New Uri("http://tracker.example/announce")
    ''' <summary>
    ''' 31 is the length of the tracker URI, and the final d opens the info dictionary.
    ''' </summary>
    Private Const Head As String = "d8:announce31:http://tracker.example/announce4:infod"

    ' Makes a new folder holding these files, given as path and text pairs.
    Private Shared Function NewFolder(ByVal ParamArray files() As String) As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        For i As Integer = 0 To files.Length - 1 Step 2
            Dim target As String = Path.Combine(folder, files(i))
            ' Creating the parent folder first lets nested paths such as sub/b.txt be written.
            Directory.CreateDirectory(Path.GetDirectoryName(target))
            File.WriteAllText(target, files(i + 1))
        Next
        Return folder
    End Function

    ' Creates the metainfo as Form1 does, saves it and reads it back, one character a byte.
    Private Shared Function Saved(ByVal path As String) As String
        Dim target As String = IO.Path.GetTempFileName()
        Metainfo.CreateFromPath(path, Tracker).SaveToFile(target)
        Return Latin1.GetString(File.ReadAllBytes(target))
    End Function

    Private Shared Function Sha(ByVal data As String) As String
        Return Latin1.GetString(SHA1.Create().ComputeHash(Latin1.GetBytes(data)))
    End Function

    <Fact> Public Sub SavesAFolder()
        Dim folder As String = NewFolder("a.txt", "ab", Path.Combine("sub", "b.txt"), "c")
        Dim name As String = Path.GetFileName(folder)
        ' The texts ab and c run together into one short piece, which is hashed as abc.
        Assert.Equal(Head & "5:filesld6:lengthi2e4:pathl5:a.txteed6:lengthi1e4:pathl3:sub5:b.txteee4:name" & name.Length & ":" & name &
                     "12:piece lengthi262144e6:pieces20:" & Sha("abc") & "ee", Saved(folder))
        ' A trailing separator changes nothing.
        Assert.Equal(Saved(folder), Saved(folder & Path.DirectorySeparatorChar))
    End Sub

    <Fact> Public Sub SavesASingleFile()
        Dim target As String = Path.Combine(NewFolder("one.txt", "abc"), "one.txt")
        Assert.Equal(Head & "6:lengthi3e4:name7:one.txt12:piece lengthi262144e6:pieces20:" & Sha("abc") & "ee", Saved(target))
    End Sub

    <Fact> Public Sub CutsPiecesAcrossFiles()
        ' This is one byte over a piece, so the first piece is 262144 x's and the second is the
        ' leftover x plus yz, giving 40 digest bytes.
        Dim data As String = New String("x"c, 262145) & "yz"
        Dim folder As String = NewFolder("a", data.Substring(0, 262145), "b", "yz")
        Assert.EndsWith("6:pieces40:" & Sha(data.Substring(0, 262144)) & Sha("xyz") & "ee", Saved(folder))
    End Sub

End Class
