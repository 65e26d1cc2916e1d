Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Win Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents _path As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents _create As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents _trackerUrl As System.Windows.Forms.TextBox
    'NOTE: The following procedure is required by the Win Form Designer
    'It can be modified using the Win Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me._path = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me._create = New System.Windows.Forms.Button
        Me._trackerUrl = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        '_path
        '
        Me._path.Location = New System.Drawing.Point(16, 32)
        Me._path.Name = "_path"
        Me._path.Size = New System.Drawing.Size(336, 20)
        Me._path.TabIndex = 0
        Me._path.Text = "..\..\..\..\..\Source"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(208, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Path"
        '
        '_create
        '
        Me._create.Location = New System.Drawing.Point(384, 16)
        Me._create.Name = "_create"
        Me._create.Size = New System.Drawing.Size(104, 32)
        Me._create.TabIndex = 2
        Me._create.Text = "Create .torrent"
        '
        '_trackerUrl
        '
        Me._trackerUrl.Location = New System.Drawing.Point(16, 80)
        Me._trackerUrl.Name = "_trackerUrl"
        Me._trackerUrl.Size = New System.Drawing.Size(336, 20)
        Me._trackerUrl.TabIndex = 0
        Me._trackerUrl.Text = "http://tracker.prq.to/announce"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 64)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(208, 16)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "URL of Tracker"
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(504, 126)
        Me.Controls.Add(Me._create)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me._path)
        Me.Controls.Add(Me._trackerUrl)
        Me.Controls.Add(Me.Label2)
        Me.Name = "Form1"
        Me.Text = "TorrentCreator"
        Me.ResumeLayout(False)

    End Sub

End Class
