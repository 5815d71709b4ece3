<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.btOpen = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.tbRecv = New System.Windows.Forms.TextBox
        Me.btClear = New System.Windows.Forms.Button
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.tsslSend = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsslRecv = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsslLink = New System.Windows.Forms.ToolStripStatusLabel
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.btSend = New System.Windows.Forms.Button
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.chkSendNewLine = New System.Windows.Forms.CheckBox
        Me.tbInterval = New System.Windows.Forms.TextBox
        Me.chkAutoSend = New System.Windows.Forms.CheckBox
        Me.tbSend = New System.Windows.Forms.TextBox
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.lblOpen = New System.Windows.Forms.Label
        Me.StatusStrip1.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btOpen
        '
        Me.btOpen.Location = New System.Drawing.Point(260, 8)
        Me.btOpen.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btOpen.Name = "btOpen"
        Me.btOpen.Size = New System.Drawing.Size(121, 36)
        Me.btOpen.TabIndex = 0
        Me.btOpen.Text = "Open Device"
        Me.btOpen.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(193, 350)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(25, 15)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "ms"
        '
        'tbRecv
        '
        Me.tbRecv.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbRecv.Location = New System.Drawing.Point(15, 52)
        Me.tbRecv.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.tbRecv.Multiline = True
        Me.tbRecv.Name = "tbRecv"
        Me.tbRecv.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tbRecv.Size = New System.Drawing.Size(602, 288)
        Me.tbRecv.TabIndex = 7
        '
        'btClear
        '
        Me.btClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btClear.Location = New System.Drawing.Point(538, 28)
        Me.btClear.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btClear.Name = "btClear"
        Me.btClear.Size = New System.Drawing.Size(79, 21)
        Me.btClear.TabIndex = 8
        Me.btClear.Text = "Clear"
        Me.btClear.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsslSend, Me.tsslRecv, Me.tsslLink})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 402)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Padding = New System.Windows.Forms.Padding(1, 0, 16, 0)
        Me.StatusStrip1.Size = New System.Drawing.Size(634, 24)
        Me.StatusStrip1.TabIndex = 10
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'tsslSend
        '
        Me.tsslSend.AutoSize = False
        Me.tsslSend.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.tsslSend.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.tsslSend.Name = "tsslSend"
        Me.tsslSend.Size = New System.Drawing.Size(100, 19)
        Me.tsslSend.Text = "S: 0"
        '
        'tsslRecv
        '
        Me.tsslRecv.AutoSize = False
        Me.tsslRecv.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.tsslRecv.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.tsslRecv.Name = "tsslRecv"
        Me.tsslRecv.Size = New System.Drawing.Size(100, 19)
        Me.tsslRecv.Text = "R: 0"
        '
        'tsslLink
        '
        Me.tsslLink.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.tsslLink.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.tsslLink.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsslLink.IsLink = True
        Me.tsslLink.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.tsslLink.Name = "tsslLink"
        Me.tsslLink.Size = New System.Drawing.Size(417, 19)
        Me.tsslLink.Spring = True
        Me.tsslLink.Text = "http://www.vendor.example"
        '
        'PictureBox2
        '
        Me.PictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(15, 1)
        Me.PictureBox2.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(228, 48)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 11
        Me.PictureBox2.TabStop = False
        '
        'btSend
        '
        Me.btSend.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btSend.Location = New System.Drawing.Point(488, 345)
        Me.btSend.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btSend.Name = "btSend"
        Me.btSend.Size = New System.Drawing.Size(131, 29)
        Me.btSend.TabIndex = 2
        Me.btSend.Text = "Send"
        Me.btSend.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        '
        'chkSendNewLine
        '
        Me.chkSendNewLine.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkSendNewLine.AutoSize = True
        Me.chkSendNewLine.Checked = My.MySettings.Default.CHK_SENDNEWLINE
        Me.chkSendNewLine.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "CHK_SENDNEWLINE", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkSendNewLine.Location = New System.Drawing.Point(271, 349)
        Me.chkSendNewLine.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.chkSendNewLine.Name = "chkSendNewLine"
        Me.chkSendNewLine.Size = New System.Drawing.Size(110, 19)
        Me.chkSendNewLine.TabIndex = 6
        Me.chkSendNewLine.Text = "Send New Line"
        Me.chkSendNewLine.UseVisualStyleBackColor = True
        '
        'tbInterval
        '
        Me.tbInterval.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.tbInterval.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "TXT_TIME", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.tbInterval.Location = New System.Drawing.Point(132, 347)
        Me.tbInterval.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.tbInterval.Name = "tbInterval"
        Me.tbInterval.Size = New System.Drawing.Size(56, 21)
        Me.tbInterval.TabIndex = 4
        Me.tbInterval.Text = My.MySettings.Default.TXT_TIME
        '
        'chkAutoSend
        '
        Me.chkAutoSend.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkAutoSend.AutoSize = True
        Me.chkAutoSend.Checked = My.MySettings.Default.CHK_AUTOSEND
        Me.chkAutoSend.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "CHK_AUTOSEND", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkAutoSend.Location = New System.Drawing.Point(15, 349)
        Me.chkAutoSend.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.chkAutoSend.Name = "chkAutoSend"
        Me.chkAutoSend.Size = New System.Drawing.Size(116, 19)
        Me.chkAutoSend.TabIndex = 3
        Me.chkAutoSend.Text = "Auto Send, every"
        Me.chkAutoSend.UseVisualStyleBackColor = True
        '
        'tbSend
        '
        Me.tbSend.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbSend.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "TXT_SEND", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.tbSend.Location = New System.Drawing.Point(15, 376)
        Me.tbSend.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.tbSend.Name = "tbSend"
        Me.tbSend.Size = New System.Drawing.Size(604, 21)
        Me.tbSend.TabIndex = 1
        Me.tbSend.Text = My.MySettings.Default.TXT_SEND
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.White
        Me.ImageList1.Images.SetKeyName(0, "Off.bmp")
        Me.ImageList1.Images.SetKeyName(1, "On.bmp")
        '
        'lblOpen
        '
        Me.lblOpen.ImageIndex = 0
        Me.lblOpen.ImageList = Me.ImageList1
        Me.lblOpen.Location = New System.Drawing.Point(383, 10)
        Me.lblOpen.Name = "lblOpen"
        Me.lblOpen.Size = New System.Drawing.Size(33, 31)
        Me.lblOpen.TabIndex = 12
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(634, 426)
        Me.Controls.Add(Me.lblOpen)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.btClear)
        Me.Controls.Add(Me.tbRecv)
        Me.Controls.Add(Me.chkSendNewLine)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.tbInterval)
        Me.Controls.Add(Me.chkAutoSend)
        Me.Controls.Add(Me.btSend)
        Me.Controls.Add(Me.tbSend)
        Me.Controls.Add(Me.btOpen)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "Form1"
        Me.Text = "RALNOVEX USB To RFUART Demo"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btOpen As System.Windows.Forms.Button
    Friend WithEvents chkAutoSend As System.Windows.Forms.CheckBox
    Friend WithEvents tbInterval As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkSendNewLine As System.Windows.Forms.CheckBox
    Friend WithEvents tbRecv As System.Windows.Forms.TextBox
    Friend WithEvents btClear As System.Windows.Forms.Button
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents tsslRecv As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsslSend As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents tsslLink As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tbSend As System.Windows.Forms.TextBox
    Friend WithEvents btSend As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents lblOpen As System.Windows.Forms.Label

End Class
