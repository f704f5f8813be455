<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.pb = New System.Windows.Forms.ProgressBar
        Me.tmrStartDelay = New System.Windows.Forms.Timer(Me.components)
        Me.cmdFolder = New System.Windows.Forms.Button
        Me.tmrRun = New System.Windows.Forms.Timer(Me.components)
        Me.txtPrograms = New System.Windows.Forms.TextBox
        Me.cmdGoNow = New System.Windows.Forms.Button
        Me.lblProg = New System.Windows.Forms.Label
        Me.bwArgumentAutoRun = New System.ComponentModel.BackgroundWorker
        Me.SuspendLayout()
        '
        'pb
        '
        Me.pb.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pb.Location = New System.Drawing.Point(12, 12)
        Me.pb.Maximum = 50
        Me.pb.Name = "pb"
        Me.pb.Size = New System.Drawing.Size(268, 23)
        Me.pb.TabIndex = 1
        Me.pb.Value = 1
        '
        'tmrStartDelay
        '
        Me.tmrStartDelay.Interval = 3000
        '
        'cmdFolder
        '
        Me.cmdFolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdFolder.Location = New System.Drawing.Point(205, 44)
        Me.cmdFolder.Name = "cmdFolder"
        Me.cmdFolder.Size = New System.Drawing.Size(75, 23)
        Me.cmdFolder.TabIndex = 3
        Me.cmdFolder.Text = "Folder"
        Me.cmdFolder.UseVisualStyleBackColor = True
        '
        'tmrRun
        '
        Me.tmrRun.Interval = 5000
        '
        'txtPrograms
        '
        Me.txtPrograms.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPrograms.Location = New System.Drawing.Point(15, 73)
        Me.txtPrograms.Multiline = True
        Me.txtPrograms.Name = "txtPrograms"
        Me.txtPrograms.Size = New System.Drawing.Size(265, 92)
        Me.txtPrograms.TabIndex = 4
        Me.txtPrograms.Visible = False
        '
        'cmdGoNow
        '
        Me.cmdGoNow.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdGoNow.Location = New System.Drawing.Point(124, 44)
        Me.cmdGoNow.Name = "cmdGoNow"
        Me.cmdGoNow.Size = New System.Drawing.Size(75, 23)
        Me.cmdGoNow.TabIndex = 5
        Me.cmdGoNow.Text = "Go Now"
        Me.cmdGoNow.UseVisualStyleBackColor = True
        '
        'lblProg
        '
        Me.lblProg.AutoSize = True
        Me.lblProg.Location = New System.Drawing.Point(12, 49)
        Me.lblProg.Name = "lblProg"
        Me.lblProg.Size = New System.Drawing.Size(0, 13)
        Me.lblProg.TabIndex = 6
        '
        'bwArgumentAutoRun
        '
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(289, 177)
        Me.Controls.Add(Me.lblProg)
        Me.Controls.Add(Me.cmdGoNow)
        Me.Controls.Add(Me.txtPrograms)
        Me.Controls.Add(Me.cmdFolder)
        Me.Controls.Add(Me.pb)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.Opacity = 0
        Me.ShowInTaskbar = False
        Me.Text = "StartUp Manager"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pb As System.Windows.Forms.ProgressBar
    Friend WithEvents tmrStartDelay As System.Windows.Forms.Timer
    Friend WithEvents cmdFolder As System.Windows.Forms.Button
    Friend WithEvents tmrRun As System.Windows.Forms.Timer
    Friend WithEvents txtPrograms As System.Windows.Forms.TextBox
    Friend WithEvents cmdGoNow As System.Windows.Forms.Button
    Friend WithEvents lblProg As System.Windows.Forms.Label
    Friend WithEvents bwArgumentAutoRun As System.ComponentModel.BackgroundWorker

End Class
