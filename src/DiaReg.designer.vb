Namespace QQBackup
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DiaReg
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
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

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DiaReg))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.LabText = New System.Windows.Forms.Label()
        Me.TxtJiqi = New System.Windows.Forms.TextBox()
        Me.TxtQQ = New System.Windows.Forms.TextBox()
        Me.TxtSN = New System.Windows.Forms.TextBox()
        Me.LabJiqi = New System.Windows.Forms.Label()
        Me.LabQQ = New System.Windows.Forms.Label()
        Me.LabSN = New System.Windows.Forms.Label()
        Me.LabTip = New System.Windows.Forms.Label()
        Me.PicLogo = New System.Windows.Forms.PictureBox()
        Me.ButCopy = New System.Windows.Forms.Button()
        Me.LabRegInfo = New System.Windows.Forms.Label()
        Me.LabVer = New System.Windows.Forms.Label()
        Me.RadPer = New System.Windows.Forms.RadioButton()
        Me.RadBusi = New System.Windows.Forms.RadioButton()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.PicLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(277, 259)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 27)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 21)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "注册(&R)"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 21)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "取消"
        '
        'LabText
        '
        Me.LabText.AutoSize = True
        Me.LabText.Location = New System.Drawing.Point(84, 9)
        Me.LabText.Name = "LabText"
        Me.LabText.Size = New System.Drawing.Size(275, 24)
        Me.LabText.TabIndex = 0
        Me.LabText.Text = "QQ空间日志备份工具-蓝鲸软件阿木出品" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "保留法律许可和不许可的一切权利！V7.5.4.20"
        '
        'TxtJiqi
        '
        Me.TxtJiqi.Location = New System.Drawing.Point(86, 85)
        Me.TxtJiqi.Name = "TxtJiqi"
        Me.TxtJiqi.ReadOnly = True
        Me.TxtJiqi.Size = New System.Drawing.Size(261, 21)
        Me.TxtJiqi.TabIndex = 3
        '
        'TxtQQ
        '
        Me.TxtQQ.Location = New System.Drawing.Point(86, 154)
        Me.TxtQQ.Name = "TxtQQ"
        Me.TxtQQ.Size = New System.Drawing.Size(261, 21)
        Me.TxtQQ.TabIndex = 9
        '
        'TxtSN
        '
        Me.TxtSN.Location = New System.Drawing.Point(86, 188)
        Me.TxtSN.Name = "TxtSN"
        Me.TxtSN.Size = New System.Drawing.Size(261, 21)
        Me.TxtSN.TabIndex = 11
        '
        'LabJiqi
        '
        Me.LabJiqi.AutoSize = True
        Me.LabJiqi.Location = New System.Drawing.Point(15, 88)
        Me.LabJiqi.Name = "LabJiqi"
        Me.LabJiqi.Size = New System.Drawing.Size(65, 12)
        Me.LabJiqi.TabIndex = 2
        Me.LabJiqi.Text = "机器码(&M):"
        '
        'LabQQ
        '
        Me.LabQQ.AutoSize = True
        Me.LabQQ.Location = New System.Drawing.Point(15, 157)
        Me.LabQQ.Name = "LabQQ"
        Me.LabQQ.Size = New System.Drawing.Size(65, 12)
        Me.LabQQ.TabIndex = 8
        Me.LabQQ.Text = "QQ号码(&Q):"
        '
        'LabSN
        '
        Me.LabSN.AutoSize = True
        Me.LabSN.Location = New System.Drawing.Point(15, 191)
        Me.LabSN.Name = "LabSN"
        Me.LabSN.Size = New System.Drawing.Size(65, 12)
        Me.LabSN.TabIndex = 10
        Me.LabSN.Text = "注册码(&S):"
        '
        'LabTip
        '
        Me.LabTip.AutoSize = True
        Me.LabTip.Location = New System.Drawing.Point(84, 46)
        Me.LabTip.Name = "LabTip"
        Me.LabTip.Size = New System.Drawing.Size(335, 24)
        Me.LabTip.TabIndex = 1
        Me.LabTip.Text = "本软件无需注册也可以使用全部功能，但有100篇数量的限制。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "为了支持我们的发展，希望您能注册。菩萨保佑好人好报:-)"
        '
        'PicLogo
        '
        Me.PicLogo.Image = CType(resources.GetObject("PicLogo.Image"), System.Drawing.Image)
        Me.PicLogo.Location = New System.Drawing.Point(0, 5)
        Me.PicLogo.Name = "PicLogo"
        Me.PicLogo.Size = New System.Drawing.Size(80, 80)
        Me.PicLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicLogo.TabIndex = 9
        Me.PicLogo.TabStop = False
        '
        'ButCopy
        '
        Me.ButCopy.Location = New System.Drawing.Point(364, 83)
        Me.ButCopy.Name = "ButCopy"
        Me.ButCopy.Size = New System.Drawing.Size(56, 23)
        Me.ButCopy.TabIndex = 4
        Me.ButCopy.Text = "复制(&C)"
        Me.ButCopy.UseVisualStyleBackColor = True
        '
        'LabRegInfo
        '
        Me.LabRegInfo.AutoSize = True
        Me.LabRegInfo.ForeColor = System.Drawing.Color.Red
        Me.LabRegInfo.Location = New System.Drawing.Point(84, 218)
        Me.LabRegInfo.Name = "LabRegInfo"
        Me.LabRegInfo.Size = New System.Drawing.Size(293, 24)
        Me.LabRegInfo.TabIndex = 12
        Me.LabRegInfo.Text = "软件尚未注册！为了解除全部限制，请联系我们注册。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "http://www.bluewhale-soft.example  QQ：10000001"
        '
        'LabVer
        '
        Me.LabVer.AutoSize = True
        Me.LabVer.Location = New System.Drawing.Point(15, 125)
        Me.LabVer.Name = "LabVer"
        Me.LabVer.Size = New System.Drawing.Size(65, 12)
        Me.LabVer.TabIndex = 5
        Me.LabVer.Text = "版  本(&V):"
        '
        'RadPer
        '
        Me.RadPer.AutoSize = True
        Me.RadPer.Checked = True
        Me.RadPer.Location = New System.Drawing.Point(86, 123)
        Me.RadPer.Name = "RadPer"
        Me.RadPer.Size = New System.Drawing.Size(149, 16)
        Me.RadPer.TabIndex = 6
        Me.RadPer.TabStop = True
        Me.RadPer.Text = "个人版(限制1-5个QQ号)"
        Me.RadPer.UseVisualStyleBackColor = True
        '
        'RadBusi
        '
        Me.RadBusi.AutoSize = True
        Me.RadBusi.Location = New System.Drawing.Point(252, 123)
        Me.RadBusi.Name = "RadBusi"
        Me.RadBusi.Size = New System.Drawing.Size(155, 16)
        Me.RadBusi.TabIndex = 7
        Me.RadBusi.Text = "商业版(无号码个数限制)"
        Me.RadBusi.UseVisualStyleBackColor = True
        '
        'DiaReg
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(435, 291)
        Me.Controls.Add(Me.RadBusi)
        Me.Controls.Add(Me.RadPer)
        Me.Controls.Add(Me.LabVer)
        Me.Controls.Add(Me.LabRegInfo)
        Me.Controls.Add(Me.ButCopy)
        Me.Controls.Add(Me.PicLogo)
        Me.Controls.Add(Me.LabTip)
        Me.Controls.Add(Me.LabSN)
        Me.Controls.Add(Me.LabQQ)
        Me.Controls.Add(Me.LabJiqi)
        Me.Controls.Add(Me.TxtSN)
        Me.Controls.Add(Me.TxtQQ)
        Me.Controls.Add(Me.TxtJiqi)
        Me.Controls.Add(Me.LabText)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DiaReg"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "关于QQ空间备份"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.PicLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents LabText As System.Windows.Forms.Label
    Friend WithEvents TxtJiqi As System.Windows.Forms.TextBox
    Friend WithEvents TxtQQ As System.Windows.Forms.TextBox
    Friend WithEvents TxtSN As System.Windows.Forms.TextBox
    Friend WithEvents LabJiqi As System.Windows.Forms.Label
    Friend WithEvents LabQQ As System.Windows.Forms.Label
    Friend WithEvents LabSN As System.Windows.Forms.Label
    Friend WithEvents LabTip As System.Windows.Forms.Label
    Friend WithEvents PicLogo As System.Windows.Forms.PictureBox
    Friend WithEvents ButCopy As System.Windows.Forms.Button
    Friend WithEvents LabRegInfo As System.Windows.Forms.Label
    Friend WithEvents LabVer As System.Windows.Forms.Label
    Friend WithEvents RadPer As System.Windows.Forms.RadioButton
    Friend WithEvents RadBusi As System.Windows.Forms.RadioButton

End Class
End Namespace
