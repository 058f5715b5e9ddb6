<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<System.Runtime.InteropServices.ProgId("UC1_NET.UC1")> _
Partial Class UC1
    Inherits System.Windows.Forms.UserControl

    'UserControl1 overrides dispose to clean up the component list.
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
        Me.vsIndexTab1 = New C1.Win.C1Command.C1DockingTab()
        Me.C1DockingTabPage1 = New C1.Win.C1Command.C1DockingTabPage()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.txtReplySignature = New C1.Win.C1Input.C1TextBox()
        Me.Label1 = New C1.Win.C1SuperTooltip.C1SuperLabel()
        Me.chkRepliesWanted = New System.Windows.Forms.CheckBox()
        Me.chkEmailHelpWanted = New System.Windows.Forms.CheckBox()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.cmdChooseFolder = New C1.Win.C1Input.C1Button()
        Me.txtFolderName = New C1.Win.C1Input.C1TextBox()
        Me.Label4 = New C1.Win.C1SuperTooltip.C1SuperLabel()
        Me.txtSubjectLine = New C1.Win.C1Input.C1TextBox()
        Me.Label3 = New C1.Win.C1SuperTooltip.C1SuperLabel()
        Me.C1DockingTabPage2 = New C1.Win.C1Command.C1DockingTabPage()
        Me.C1TextBox4 = New C1.Win.C1Input.C1TextBox()
        Me.C1SuperLabel6 = New C1.Win.C1SuperTooltip.C1SuperLabel()
        Me.C1TextBox3 = New C1.Win.C1Input.C1TextBox()
        Me.C1SuperLabel5 = New C1.Win.C1SuperTooltip.C1SuperLabel()
        Me.C1TextBox2 = New C1.Win.C1Input.C1TextBox()
        Me.C1SuperLabel3 = New C1.Win.C1SuperTooltip.C1SuperLabel()
        Me.C1TextBox1 = New C1.Win.C1Input.C1TextBox()
        Me.C1SuperLabel4 = New C1.Win.C1SuperTooltip.C1SuperLabel()
        Me.C1SuperLabel2 = New C1.Win.C1SuperTooltip.C1SuperLabel()
        Me.C1SuperLabel1 = New C1.Win.C1SuperTooltip.C1SuperLabel()
        CType(Me.vsIndexTab1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.vsIndexTab1.SuspendLayout()
        Me.C1DockingTabPage1.SuspendLayout()
        Me.Frame1.SuspendLayout()
        CType(Me.txtReplySignature, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame2.SuspendLayout()
        CType(Me.txtFolderName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSubjectLine, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.C1DockingTabPage2.SuspendLayout()
        CType(Me.C1TextBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1TextBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1TextBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1TextBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'vsIndexTab1
        '
        Me.vsIndexTab1.Controls.Add(Me.C1DockingTabPage1)
        Me.vsIndexTab1.Controls.Add(Me.C1DockingTabPage2)
        Me.vsIndexTab1.Location = New System.Drawing.Point(7, 8)
        Me.vsIndexTab1.Name = "vsIndexTab1"
        Me.vsIndexTab1.SelectedIndex = 1
        Me.vsIndexTab1.Size = New System.Drawing.Size(463, 357)
        Me.vsIndexTab1.TabIndex = 0
        Me.vsIndexTab1.TabsSpacing = 5
        Me.vsIndexTab1.TabStyle = C1.Win.C1Command.TabStyleEnum.Office2007
        Me.vsIndexTab1.VisualStyle = C1.Win.C1Command.VisualStyle.Office2010Blue
        Me.vsIndexTab1.VisualStyleBase = C1.Win.C1Command.VisualStyle.Office2010Blue
        '
        'C1DockingTabPage1
        '
        Me.C1DockingTabPage1.Controls.Add(Me.Frame1)
        Me.C1DockingTabPage1.Controls.Add(Me.Frame2)
        Me.C1DockingTabPage1.Location = New System.Drawing.Point(1, 24)
        Me.C1DockingTabPage1.Name = "C1DockingTabPage1"
        Me.C1DockingTabPage1.Size = New System.Drawing.Size(461, 332)
        Me.C1DockingTabPage1.TabIndex = 0
        Me.C1DockingTabPage1.Text = "&Settings"
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.txtReplySignature)
        Me.Frame1.Controls.Add(Me.Label1)
        Me.Frame1.Controls.Add(Me.chkRepliesWanted)
        Me.Frame1.Controls.Add(Me.chkEmailHelpWanted)
        Me.Frame1.Location = New System.Drawing.Point(9, 165)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(441, 120)
        Me.Frame1.TabIndex = 1
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Email Replys"
        '
        'txtReplySignature
        '
        Me.txtReplySignature.BorderColor = System.Drawing.Color.FromArgb(CType(CType(177, Byte), Integer), CType(CType(187, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.txtReplySignature.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtReplySignature.Location = New System.Drawing.Point(22, 87)
        Me.txtReplySignature.Name = "txtReplySignature"
        Me.txtReplySignature.Size = New System.Drawing.Size(399, 18)
        Me.txtReplySignature.TabIndex = 2
        Me.txtReplySignature.Tag = Nothing
        Me.txtReplySignature.TextDetached = True
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(15, 68)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(119, 20)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Reply Signature:"
        Me.Label1.UseMnemonic = True
        '
        'chkRepliesWanted
        '
        Me.chkRepliesWanted.AutoSize = True
        Me.chkRepliesWanted.Location = New System.Drawing.Point(15, 45)
        Me.chkRepliesWanted.Name = "chkRepliesWanted"
        Me.chkRepliesWanted.Size = New System.Drawing.Size(199, 17)
        Me.chkRepliesWanted.TabIndex = 1
        Me.chkRepliesWanted.Text = "Email confirmations for valid requests"
        Me.chkRepliesWanted.UseVisualStyleBackColor = True
        '
        'chkEmailHelpWanted
        '
        Me.chkEmailHelpWanted.AutoSize = True
        Me.chkEmailHelpWanted.Location = New System.Drawing.Point(15, 22)
        Me.chkEmailHelpWanted.Name = "chkEmailHelpWanted"
        Me.chkEmailHelpWanted.Size = New System.Drawing.Size(197, 17)
        Me.chkEmailHelpWanted.TabIndex = 0
        Me.chkEmailHelpWanted.Text = "Email usage help for invalid requests"
        Me.chkEmailHelpWanted.UseVisualStyleBackColor = True
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.cmdChooseFolder)
        Me.Frame2.Controls.Add(Me.txtFolderName)
        Me.Frame2.Controls.Add(Me.Label4)
        Me.Frame2.Controls.Add(Me.txtSubjectLine)
        Me.Frame2.Controls.Add(Me.Label3)
        Me.Frame2.Location = New System.Drawing.Point(9, 7)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(441, 140)
        Me.Frame2.TabIndex = 0
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "AppointmentTrigger"
        '
        'cmdChooseFolder
        '
        Me.cmdChooseFolder.Location = New System.Drawing.Point(326, 82)
        Me.cmdChooseFolder.Name = "cmdChooseFolder"
        Me.cmdChooseFolder.Size = New System.Drawing.Size(90, 18)
        Me.cmdChooseFolder.TabIndex = 1
        Me.cmdChooseFolder.Text = "Choose..."
        Me.cmdChooseFolder.UseVisualStyleBackColor = True
        '
        'txtFolderName
        '
        Me.txtFolderName.BorderColor = System.Drawing.Color.FromArgb(CType(CType(177, Byte), Integer), CType(CType(187, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.txtFolderName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFolderName.Location = New System.Drawing.Point(19, 106)
        Me.txtFolderName.Name = "txtFolderName"
        Me.txtFolderName.Size = New System.Drawing.Size(399, 18)
        Me.txtFolderName.TabIndex = 3
        Me.txtFolderName.Tag = Nothing
        Me.txtFolderName.TextDetached = True
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(19, 82)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(173, 18)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Select the Outlook folder to watch:"
        Me.Label4.UseMnemonic = True
        '
        'txtSubjectLine
        '
        Me.txtSubjectLine.BorderColor = System.Drawing.Color.FromArgb(CType(CType(177, Byte), Integer), CType(CType(187, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.txtSubjectLine.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSubjectLine.Location = New System.Drawing.Point(19, 48)
        Me.txtSubjectLine.Name = "txtSubjectLine"
        Me.txtSubjectLine.Size = New System.Drawing.Size(399, 18)
        Me.txtSubjectLine.TabIndex = 0
        Me.txtSubjectLine.Tag = Nothing
        Me.txtSubjectLine.TextDetached = True
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(19, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(124, 18)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Email Subject Contains:"
        Me.Label3.UseMnemonic = True
        '
        'C1DockingTabPage2
        '
        Me.C1DockingTabPage2.Controls.Add(Me.C1TextBox4)
        Me.C1DockingTabPage2.Controls.Add(Me.C1SuperLabel6)
        Me.C1DockingTabPage2.Controls.Add(Me.C1TextBox3)
        Me.C1DockingTabPage2.Controls.Add(Me.C1SuperLabel5)
        Me.C1DockingTabPage2.Controls.Add(Me.C1TextBox2)
        Me.C1DockingTabPage2.Controls.Add(Me.C1SuperLabel3)
        Me.C1DockingTabPage2.Controls.Add(Me.C1TextBox1)
        Me.C1DockingTabPage2.Controls.Add(Me.C1SuperLabel4)
        Me.C1DockingTabPage2.Controls.Add(Me.C1SuperLabel2)
        Me.C1DockingTabPage2.Controls.Add(Me.C1SuperLabel1)
        Me.C1DockingTabPage2.Location = New System.Drawing.Point(1, 24)
        Me.C1DockingTabPage2.Name = "C1DockingTabPage2"
        Me.C1DockingTabPage2.Size = New System.Drawing.Size(461, 332)
        Me.C1DockingTabPage2.TabIndex = 1
        Me.C1DockingTabPage2.Text = "&Examples"
        '
        'C1TextBox4
        '
        Me.C1TextBox4.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.C1TextBox4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.C1TextBox4.Location = New System.Drawing.Point(228, 179)
        Me.C1TextBox4.Multiline = True
        Me.C1TextBox4.Name = "C1TextBox4"
        Me.C1TextBox4.Size = New System.Drawing.Size(223, 144)
        Me.C1TextBox4.TabIndex = 9
        Me.C1TextBox4.Tag = Nothing
        Me.C1TextBox4.TextDetached = True
        Me.C1TextBox4.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2010Blue
        '
        'C1SuperLabel6
        '
        Me.C1SuperLabel6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C1SuperLabel6.Location = New System.Drawing.Point(228, 154)
        Me.C1SuperLabel6.Name = "C1SuperLabel6"
        Me.C1SuperLabel6.Size = New System.Drawing.Size(161, 28)
        Me.C1SuperLabel6.TabIndex = 8
        Me.C1SuperLabel6.Text = "Date/Time Examples"
        Me.C1SuperLabel6.UseMnemonic = True
        '
        'C1TextBox3
        '
        Me.C1TextBox3.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.C1TextBox3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.C1TextBox3.Location = New System.Drawing.Point(18, 240)
        Me.C1TextBox3.Multiline = True
        Me.C1TextBox3.Name = "C1TextBox3"
        Me.C1TextBox3.Size = New System.Drawing.Size(182, 85)
        Me.C1TextBox3.TabIndex = 7
        Me.C1TextBox3.Tag = Nothing
        Me.C1TextBox3.TextDetached = True
        Me.C1TextBox3.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2010Blue
        '
        'C1SuperLabel5
        '
        Me.C1SuperLabel5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C1SuperLabel5.Location = New System.Drawing.Point(18, 215)
        Me.C1SuperLabel5.Name = "C1SuperLabel5"
        Me.C1SuperLabel5.Size = New System.Drawing.Size(161, 28)
        Me.C1SuperLabel5.TabIndex = 6
        Me.C1SuperLabel5.Text = "Full Example Content"
        Me.C1SuperLabel5.UseMnemonic = True
        '
        'C1TextBox2
        '
        Me.C1TextBox2.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.C1TextBox2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.C1TextBox2.Location = New System.Drawing.Point(17, 178)
        Me.C1TextBox2.Multiline = True
        Me.C1TextBox2.Name = "C1TextBox2"
        Me.C1TextBox2.Size = New System.Drawing.Size(182, 35)
        Me.C1TextBox2.TabIndex = 5
        Me.C1TextBox2.Tag = Nothing
        Me.C1TextBox2.TextDetached = True
        Me.C1TextBox2.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2010Blue
        '
        'C1SuperLabel3
        '
        Me.C1SuperLabel3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C1SuperLabel3.Location = New System.Drawing.Point(17, 153)
        Me.C1SuperLabel3.Name = "C1SuperLabel3"
        Me.C1SuperLabel3.Size = New System.Drawing.Size(161, 28)
        Me.C1SuperLabel3.TabIndex = 4
        Me.C1SuperLabel3.Text = "Minimal Example Content"
        Me.C1SuperLabel3.UseMnemonic = True
        '
        'C1TextBox1
        '
        Me.C1TextBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.C1TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.C1TextBox1.Location = New System.Drawing.Point(17, 112)
        Me.C1TextBox1.Multiline = True
        Me.C1TextBox1.Name = "C1TextBox1"
        Me.C1TextBox1.Size = New System.Drawing.Size(428, 35)
        Me.C1TextBox1.TabIndex = 3
        Me.C1TextBox1.Tag = Nothing
        Me.C1TextBox1.TextDetached = True
        Me.C1TextBox1.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2010Blue
        '
        'C1SuperLabel4
        '
        Me.C1SuperLabel4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C1SuperLabel4.Location = New System.Drawing.Point(17, 87)
        Me.C1SuperLabel4.Name = "C1SuperLabel4"
        Me.C1SuperLabel4.Size = New System.Drawing.Size(145, 28)
        Me.C1SuperLabel4.TabIndex = 2
        Me.C1SuperLabel4.Text = "Content Keywords"
        Me.C1SuperLabel4.UseMnemonic = True
        '
        'C1SuperLabel2
        '
        Me.C1SuperLabel2.Location = New System.Drawing.Point(17, 38)
        Me.C1SuperLabel2.Name = "C1SuperLabel2"
        Me.C1SuperLabel2.Size = New System.Drawing.Size(431, 43)
        Me.C1SuperLabel2.TabIndex = 1
        Me.C1SuperLabel2.Text = "In order for the appointment to be created, the Subject must match exaxtly as you" & _
            " typed it in the settings. This match is not case sensitive."
        Me.C1SuperLabel2.UseMnemonic = True
        '
        'C1SuperLabel1
        '
        Me.C1SuperLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C1SuperLabel1.Location = New System.Drawing.Point(17, 13)
        Me.C1SuperLabel1.Name = "C1SuperLabel1"
        Me.C1SuperLabel1.Size = New System.Drawing.Size(145, 28)
        Me.C1SuperLabel1.TabIndex = 0
        Me.C1SuperLabel1.Text = "Trigger Subject Text"
        Me.C1SuperLabel1.UseMnemonic = True
        '
        'UC1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.Controls.Add(Me.vsIndexTab1)
        Me.Name = "UC1"
        Me.Size = New System.Drawing.Size(480, 375)
        CType(Me.vsIndexTab1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.vsIndexTab1.ResumeLayout(False)
        Me.C1DockingTabPage1.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        CType(Me.txtReplySignature, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame2.ResumeLayout(False)
        CType(Me.txtFolderName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSubjectLine, System.ComponentModel.ISupportInitialize).EndInit()
        Me.C1DockingTabPage2.ResumeLayout(False)
        CType(Me.C1TextBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1TextBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1TextBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1TextBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents vsIndexTab1 As C1.Win.C1Command.C1DockingTab
    Friend WithEvents C1DockingTabPage1 As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents C1DockingTabPage2 As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents Frame2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtFolderName As C1.Win.C1Input.C1TextBox
    Friend WithEvents Label4 As C1.Win.C1SuperTooltip.C1SuperLabel
    Friend WithEvents txtSubjectLine As C1.Win.C1Input.C1TextBox
    Friend WithEvents Label3 As C1.Win.C1SuperTooltip.C1SuperLabel
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtReplySignature As C1.Win.C1Input.C1TextBox
    Friend WithEvents Label1 As C1.Win.C1SuperTooltip.C1SuperLabel
    Friend WithEvents chkRepliesWanted As System.Windows.Forms.CheckBox
    Friend WithEvents chkEmailHelpWanted As System.Windows.Forms.CheckBox
    Friend WithEvents C1SuperLabel2 As C1.Win.C1SuperTooltip.C1SuperLabel
    Friend WithEvents C1SuperLabel1 As C1.Win.C1SuperTooltip.C1SuperLabel
    Friend WithEvents C1SuperLabel4 As C1.Win.C1SuperTooltip.C1SuperLabel
    Friend WithEvents C1TextBox1 As C1.Win.C1Input.C1TextBox
    Friend WithEvents C1TextBox2 As C1.Win.C1Input.C1TextBox
    Friend WithEvents C1SuperLabel3 As C1.Win.C1SuperTooltip.C1SuperLabel
    Friend WithEvents cmdChooseFolder As C1.Win.C1Input.C1Button
    Friend WithEvents C1TextBox3 As C1.Win.C1Input.C1TextBox
    Friend WithEvents C1SuperLabel5 As C1.Win.C1SuperTooltip.C1SuperLabel
    Friend WithEvents C1TextBox4 As C1.Win.C1Input.C1TextBox
    Friend WithEvents C1SuperLabel6 As C1.Win.C1SuperTooltip.C1SuperLabel

End Class
