''' <summary>
''' Builds a BitTorrent metainfo for a file or folder and writes it in bencoding. CreateFromPath
''' fills nested dictionaries with the file list and the SHA-1 hashes of the files' bytes cut into
''' pieces. SaveToFile then walks that tree from the root and encodes each value by its runtime
''' type. Every dictionary is an ordinal SortedDictionary, so keys come out in sorted order.
''' </summary>
Public Class Metainfo

    ' The whole metainfo, its dictionaries kept in the sorted key order that bencoding wants.
    Private _root As New SortedDictionary(Of String, Object)(StringComparer.Ordinal)

    Public Shared Function CreateFromPath(ByVal path As String, ByVal tracker As Uri) As Metainfo
        ' 2^18 bytes, that is 256 KiB, per piece.
        Const PieceLength As Integer = 262144
        Dim separators() As Char = {IO.Path.DirectorySeparatorChar, IO.Path.AltDirectorySeparatorChar}
        ' A folder typed as "share/" is still named "share".
        Dim root As String = path.TrimEnd(separators)
        Dim info As New SortedDictionary(Of String, Object)(StringComparer.Ordinal)
        info("name") = IO.Path.GetFileName(root)
        info("piece length") = PieceLength

        Dim files() As String = {root}
        ' Files from all subfolders are sorted ordinally, which fixes their order in both the file
        ' list and the pieces.
        If Directory.Exists(root) Then
            files = Directory.GetFiles(root, "*", SearchOption.AllDirectories)
            Array.Sort(files, StringComparer.Ordinal)
            Dim list As New List(Of Object)
            For Each f As String In files
                Dim entry As New SortedDictionary(Of String, Object)(StringComparer.Ordinal)
                entry("length") = New FileInfo(f).Length
                ' Cutting off the root leaves a leading separator, which is dropped here, so
                ' root/sub/b.txt gives {"sub", "b.txt"}.
                entry("path") = f.Substring(root.Length).Split(separators, StringSplitOptions.RemoveEmptyEntries)
                list.Add(entry)
            Next
            info("files") = list
        Else
            info("length") = New FileInfo(root).Length
        End If

        ' The files' bytes end to end, cut into pieces: one piece may span two files.
        Dim piece(PieceLength - 1) As Byte
        Dim filled As Integer = 0
        Dim pieces As New MemoryStream
        Dim sha As SHA1 = SHA1.Create()
        For Each f As String In files
            Using s As FileStream = File.OpenRead(f)
                Dim n As Integer
                Do
                    n = s.Read(piece, filled, PieceLength - filled)
                    filled += n
                    ' At a file's end Read returns zero and filled carries over to the next file:
                    ' a 262145-byte file followed by a 2-byte one gives one full piece and a
                    ' 3-byte last piece.
                    If filled = PieceLength Then
                        pieces.Write(sha.ComputeHash(piece), 0, 20)
                        filled = 0
                    End If
                Loop While n > 0
            End Using
        Next
        ' The last piece may be short.
        If filled > 0 Then pieces.Write(sha.ComputeHash(piece, 0, filled), 0, 20)
        info("pieces") = pieces.ToArray()

        Dim t As New Metainfo
        t._root("announce") = tracker.AbsoluteUri
        t._root("info") = info
        Return t
    End Function

    ''' <summary>
    ''' The encoder lambda is declared before it is assigned so that it can call itself.
    ''' </summary>
    Public Sub SaveToFile(ByVal path As String)
        Using writer As New BinaryWriter(File.Create(path))
            ' Byte strings as length:bytes (text in UTF-8), integers as i...e,
            ' lists as l...e, dictionaries as d...e.
            Dim encode As Action(Of Object) = Nothing
            encode = Sub(value As Object)
                ' Text becomes UTF-8 first, so the prefix counts bytes: "piece length" gives
                ' 12:piece length.
                If TypeOf value Is String Then value = Encoding.UTF8.GetBytes(CStr(value))
                ' Byte() is tested before IList, which arrays also implement, so pieces stays one
                ' byte string while a String() path becomes a list.
                If TypeOf value Is Byte() Then
                    writer.Write((value.Length & ":").ToCharArray())
                    writer.Write(CType(value, Byte()))
                ElseIf TypeOf value Is IDictionary Then
                    writer.Write("d"c)
                    For Each key As String In CType(value, IDictionary).Keys
                        encode(key)
                        encode(value(key))
                    Next
                    writer.Write("e"c)
                ElseIf TypeOf value Is IList Then
                    writer.Write("l"c)
                    For Each item As Object In CType(value, IList)
                        encode(item)
                    Next
                    writer.Write("e"c)
                Else
                    ' Integer and Long lengths land here: 262144 gives i262144e.
                    writer.Write(("i" & value & "e").ToCharArray())
                End If
            End Sub
            encode(_root)
        End Using
    End Sub

End Class
