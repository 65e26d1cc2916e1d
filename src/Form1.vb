' Creates a .torrent file from the entered path and tracker URL on button click.
Imports NTorrent.Client
Imports System

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Public Sub New()

        MyBase.New()

        'This call is required by the Win Form Designer.
        InitializeComponent()

    End Sub

    <STAThread()> Public Shared Sub Main()
        Application.Run(New Form1)
    End Sub

    Private Sub _create_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _create.Click
        Dim t As Metainfo
        ' A malformed tracker URL throws here, before any file is written.
        t = Metainfo.CreateFromPath(_path.Text, New Uri(_trackerUrl.Text))

        Dim outpath As String = _path.Text
        ' Drops one trailing slash so C:\data\ becomes C:\data.torrent, not a file inside the
        ' folder.
        If outpath.EndsWith("/") Or outpath.EndsWith("\") Then
            outpath = outpath.Substring(0, outpath.Length - 1)
        End If
        t.SaveToFile(outpath & ".torrent")
        MsgBox("Done")
    End Sub

End Class
