Namespace QQBackup
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DiaSet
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DiaSet))
        Me.PanelBut = New System.Windows.Forms.TableLayoutPanel()
        Me.ButOk = New System.Windows.Forms.Button()
        Me.ButCancel = New System.Windows.Forms.Button()
        Me.GrpBoxBak = New System.Windows.Forms.GroupBox()
        Me.RadButAll = New System.Windows.Forms.RadioButton()
        Me.RadButAdd = New System.Windows.Forms.RadioButton()
        Me.GroupBoxExp = New System.Windows.Forms.GroupBox()
        Me.ChkBoxDownPic = New System.Windows.Forms.CheckBox()
        Me.RadButTxt = New System.Windows.Forms.RadioButton()
        Me.RadButWord = New System.Windows.Forms.RadioButton()
        Me.RadButHtml = New System.Windows.Forms.RadioButton()
        Me.GrpBoxGetType = New System.Windows.Forms.GroupBox()
        Me.RadButIpad = New System.Windows.Forms.RadioButton()
        Me.RadButFull = New System.Windows.Forms.RadioButton()
        Me.RadButSimp = New System.Windows.Forms.RadioButton()
        Me.GrpZz = New System.Windows.Forms.GroupBox()
        Me.ChkDown = New System.Windows.Forms.CheckBox()
        Me.ChkBak = New System.Windows.Forms.CheckBox()
        Me.ChkExp = New System.Windows.Forms.CheckBox()
        Me.ButBakGl = New System.Windows.Forms.Button()
        Me.CmbBakList = New System.Windows.Forms.ComboBox()
        Me.PanelBut.SuspendLayout()
        Me.GrpBoxBak.SuspendLayout()
        Me.GroupBoxExp.SuspendLayout()
        Me.GrpBoxGetType.SuspendLayout()
        Me.GrpZz.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelBut
        '
        Me.PanelBut.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelBut.ColumnCount = 2
        Me.PanelBut.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.PanelBut.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.PanelBut.Controls.Add(Me.ButOk, 0, 0)
        Me.PanelBut.Controls.Add(Me.ButCancel, 1, 0)
        Me.PanelBut.Location = New System.Drawing.Point(184, 306)
        Me.PanelBut.Name = "PanelBut"
        Me.PanelBut.RowCount = 1
        Me.PanelBut.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.PanelBut.Size = New System.Drawing.Size(146, 27)
        Me.PanelBut.TabIndex = 0
        '
        'ButOk
        '
        Me.ButOk.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ButOk.Location = New System.Drawing.Point(3, 3)
        Me.ButOk.Name = "ButOk"
        Me.ButOk.Size = New System.Drawing.Size(67, 21)
        Me.ButOk.TabIndex = 0
        Me.ButOk.Text = "确定"
        '
        'ButCancel
        '
        Me.ButCancel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ButCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButCancel.Location = New System.Drawing.Point(76, 3)
        Me.ButCancel.Name = "ButCancel"
        Me.ButCancel.Size = New System.Drawing.Size(67, 21)
        Me.ButCancel.TabIndex = 1
        Me.ButCancel.Text = "取消"
        '
        'GrpBoxBak
        '
        Me.GrpBoxBak.Controls.Add(Me.CmbBakList)
        Me.GrpBoxBak.Controls.Add(Me.ButBakGl)
        Me.GrpBoxBak.Controls.Add(Me.RadButAll)
        Me.GrpBoxBak.Controls.Add(Me.RadButAdd)
        Me.GrpBoxBak.Location = New System.Drawing.Point(12, 64)
        Me.GrpBoxBak.Name = "GrpBoxBak"
        Me.GrpBoxBak.Size = New System.Drawing.Size(321, 77)
        Me.GrpBoxBak.TabIndex = 2
        Me.GrpBoxBak.TabStop = False
        Me.GrpBoxBak.Text = "备份"
        '
        'RadButAll
        '
        Me.RadButAll.AutoSize = True
        Me.RadButAll.Checked = True
        Me.RadButAll.Location = New System.Drawing.Point(26, 18)
        Me.RadButAll.Name = "RadButAll"
        Me.RadButAll.Size = New System.Drawing.Size(89, 16)
        Me.RadButAll.TabIndex = 0
        Me.RadButAll.TabStop = True
        Me.RadButAll.Text = "完全备份(&A)"
        Me.RadButAll.UseVisualStyleBackColor = True
        '
        'RadButAdd
        '
        Me.RadButAdd.AutoSize = True
        Me.RadButAdd.Location = New System.Drawing.Point(25, 47)
        Me.RadButAdd.Name = "RadButAdd"
        Me.RadButAdd.Size = New System.Drawing.Size(89, 16)
        Me.RadButAdd.TabIndex = 1
        Me.RadButAdd.Text = "增量备份(&Z)"
        Me.RadButAdd.UseVisualStyleBackColor = True
        '
        'GroupBoxExp
        '
        Me.GroupBoxExp.Controls.Add(Me.ChkBoxDownPic)
        Me.GroupBoxExp.Controls.Add(Me.RadButTxt)
        Me.GroupBoxExp.Controls.Add(Me.RadButWord)
        Me.GroupBoxExp.Controls.Add(Me.RadButHtml)
        Me.GroupBoxExp.Location = New System.Drawing.Point(12, 147)
        Me.GroupBoxExp.Name = "GroupBoxExp"
        Me.GroupBoxExp.Size = New System.Drawing.Size(321, 101)
        Me.GroupBoxExp.TabIndex = 3
        Me.GroupBoxExp.TabStop = False
        Me.GroupBoxExp.Text = "导出"
        '
        'ChkBoxDownPic
        '
        Me.ChkBoxDownPic.AutoSize = True
        Me.ChkBoxDownPic.Location = New System.Drawing.Point(189, 25)
        Me.ChkBoxDownPic.Name = "ChkBoxDownPic"
        Me.ChkBoxDownPic.Size = New System.Drawing.Size(90, 16)
        Me.ChkBoxDownPic.TabIndex = 1
        Me.ChkBoxDownPic.Text = "下载图片(&P)"
        Me.ChkBoxDownPic.UseVisualStyleBackColor = True
        '
        'RadButTxt
        '
        Me.RadButTxt.AutoSize = True
        Me.RadButTxt.Location = New System.Drawing.Point(26, 76)
        Me.RadButTxt.Name = "RadButTxt"
        Me.RadButTxt.Size = New System.Drawing.Size(113, 16)
        Me.RadButTxt.TabIndex = 3
        Me.RadButTxt.TabStop = True
        Me.RadButTxt.Text = "文本文件(*.&Txt)"
        Me.RadButTxt.UseVisualStyleBackColor = True
        '
        'RadButWord
        '
        Me.RadButWord.AutoSize = True
        Me.RadButWord.Location = New System.Drawing.Point(26, 50)
        Me.RadButWord.Name = "RadButWord"
        Me.RadButWord.Size = New System.Drawing.Size(113, 16)
        Me.RadButWord.TabIndex = 2
        Me.RadButWord.TabStop = True
        Me.RadButWord.Text = "Word文档(*.&Doc)"
        Me.RadButWord.UseVisualStyleBackColor = True
        '
        'RadButHtml
        '
        Me.RadButHtml.AutoSize = True
        Me.RadButHtml.Checked = True
        Me.RadButHtml.Location = New System.Drawing.Point(26, 24)
        Me.RadButHtml.Name = "RadButHtml"
        Me.RadButHtml.Size = New System.Drawing.Size(119, 16)
        Me.RadButHtml.TabIndex = 0
        Me.RadButHtml.TabStop = True
        Me.RadButHtml.Text = "网页文件(*.&Html)"
        Me.RadButHtml.UseVisualStyleBackColor = True
        '
        'GrpBoxGetType
        '
        Me.GrpBoxGetType.Controls.Add(Me.RadButIpad)
        Me.GrpBoxGetType.Controls.Add(Me.RadButFull)
        Me.GrpBoxGetType.Controls.Add(Me.RadButSimp)
        Me.GrpBoxGetType.Location = New System.Drawing.Point(12, 12)
        Me.GrpBoxGetType.Name = "GrpBoxGetType"
        Me.GrpBoxGetType.Size = New System.Drawing.Size(320, 46)
        Me.GrpBoxGetType.TabIndex = 1
        Me.GrpBoxGetType.TabStop = False
        Me.GrpBoxGetType.Text = "日志获取方式"
        '
        'RadButIpad
        '
        Me.RadButIpad.AutoSize = True
        Me.RadButIpad.Enabled = False
        Me.RadButIpad.Location = New System.Drawing.Point(225, 19)
        Me.RadButIpad.Name = "RadButIpad"
        Me.RadButIpad.Size = New System.Drawing.Size(89, 16)
        Me.RadButIpad.TabIndex = 2
        Me.RadButIpad.Text = "手机模式(&M)"
        Me.RadButIpad.UseVisualStyleBackColor = True
        '
        'RadButFull
        '
        Me.RadButFull.AutoSize = True
        Me.RadButFull.Checked = True
        Me.RadButFull.Location = New System.Drawing.Point(130, 19)
        Me.RadButFull.Name = "RadButFull"
        Me.RadButFull.Size = New System.Drawing.Size(89, 16)
        Me.RadButFull.TabIndex = 1
        Me.RadButFull.TabStop = True
        Me.RadButFull.Text = "完整模式(&F)"
        Me.RadButFull.UseVisualStyleBackColor = True
        '
        'RadButSimp
        '
        Me.RadButSimp.AutoSize = True
        Me.RadButSimp.Enabled = False
        Me.RadButSimp.Location = New System.Drawing.Point(25, 19)
        Me.RadButSimp.Name = "RadButSimp"
        Me.RadButSimp.Size = New System.Drawing.Size(89, 16)
        Me.RadButSimp.TabIndex = 0
        Me.RadButSimp.Text = "简单模式(&S)"
        Me.RadButSimp.UseVisualStyleBackColor = True
        '
        'GrpZz
        '
        Me.GrpZz.Controls.Add(Me.ChkDown)
        Me.GrpZz.Controls.Add(Me.ChkBak)
        Me.GrpZz.Controls.Add(Me.ChkExp)
        Me.GrpZz.Location = New System.Drawing.Point(12, 254)
        Me.GrpZz.Name = "GrpZz"
        Me.GrpZz.Size = New System.Drawing.Size(320, 38)
        Me.GrpZz.TabIndex = 4
        Me.GrpZz.TabStop = False
        Me.GrpZz.Text = "转载的日志"
        '
        'ChkDown
        '
        Me.ChkDown.AutoSize = True
        Me.ChkDown.Checked = True
        Me.ChkDown.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkDown.Location = New System.Drawing.Point(26, 16)
        Me.ChkDown.Name = "ChkDown"
        Me.ChkDown.Size = New System.Drawing.Size(66, 16)
        Me.ChkDown.TabIndex = 0
        Me.ChkDown.Text = "下载(&X)"
        Me.ChkDown.UseVisualStyleBackColor = True
        '
        'ChkBak
        '
        Me.ChkBak.AutoSize = True
        Me.ChkBak.Location = New System.Drawing.Point(117, 16)
        Me.ChkBak.Name = "ChkBak"
        Me.ChkBak.Size = New System.Drawing.Size(66, 16)
        Me.ChkBak.TabIndex = 1
        Me.ChkBak.Text = "备份(&B)"
        Me.ChkBak.UseVisualStyleBackColor = True
        '
        'ChkExp
        '
        Me.ChkExp.AutoSize = True
        Me.ChkExp.Location = New System.Drawing.Point(212, 16)
        Me.ChkExp.Name = "ChkExp"
        Me.ChkExp.Size = New System.Drawing.Size(66, 16)
        Me.ChkExp.TabIndex = 2
        Me.ChkExp.Text = "导出(&E)"
        Me.ChkExp.UseVisualStyleBackColor = True
        '
        'ButBakGl
        '
        Me.ButBakGl.Location = New System.Drawing.Point(172, 15)
        Me.ButBakGl.Name = "ButBakGl"
        Me.ButBakGl.Size = New System.Drawing.Size(81, 23)
        Me.ButBakGl.TabIndex = 2
        Me.ButBakGl.Text = "备份管理(&M)"
        Me.ButBakGl.UseVisualStyleBackColor = True
        '
        'CmbBakList
        '
        Me.CmbBakList.FormattingEnabled = True
        Me.CmbBakList.Location = New System.Drawing.Point(130, 46)
        Me.CmbBakList.Name = "CmbBakList"
        Me.CmbBakList.Size = New System.Drawing.Size(184, 20)
        Me.CmbBakList.TabIndex = 3
        '
        'DiaSet
        '
        Me.AcceptButton = Me.ButOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButCancel
        Me.ClientSize = New System.Drawing.Size(344, 340)
        Me.Controls.Add(Me.GrpZz)
        Me.Controls.Add(Me.GrpBoxGetType)
        Me.Controls.Add(Me.GroupBoxExp)
        Me.Controls.Add(Me.GrpBoxBak)
        Me.Controls.Add(Me.PanelBut)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DiaSet"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "参数设置"
        Me.PanelBut.ResumeLayout(False)
        Me.GrpBoxBak.ResumeLayout(False)
        Me.GrpBoxBak.PerformLayout()
        Me.GroupBoxExp.ResumeLayout(False)
        Me.GroupBoxExp.PerformLayout()
        Me.GrpBoxGetType.ResumeLayout(False)
        Me.GrpBoxGetType.PerformLayout()
        Me.GrpZz.ResumeLayout(False)
        Me.GrpZz.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelBut As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ButOk As System.Windows.Forms.Button
    Friend WithEvents ButCancel As System.Windows.Forms.Button
    Friend WithEvents GrpBoxBak As System.Windows.Forms.GroupBox
    Friend WithEvents RadButAll As System.Windows.Forms.RadioButton
    Friend WithEvents RadButAdd As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBoxExp As System.Windows.Forms.GroupBox
    Friend WithEvents ChkBoxDownPic As System.Windows.Forms.CheckBox
    Friend WithEvents RadButTxt As System.Windows.Forms.RadioButton
    Friend WithEvents RadButWord As System.Windows.Forms.RadioButton
    Friend WithEvents RadButHtml As System.Windows.Forms.RadioButton
    Friend WithEvents GrpBoxGetType As System.Windows.Forms.GroupBox
    Friend WithEvents RadButIpad As System.Windows.Forms.RadioButton
    Friend WithEvents RadButFull As System.Windows.Forms.RadioButton
    Friend WithEvents RadButSimp As System.Windows.Forms.RadioButton
    Friend WithEvents GrpZz As System.Windows.Forms.GroupBox
    Friend WithEvents ChkDown As System.Windows.Forms.CheckBox
    Friend WithEvents ChkBak As System.Windows.Forms.CheckBox
    Friend WithEvents ChkExp As System.Windows.Forms.CheckBox
    Friend WithEvents ButBakGl As System.Windows.Forms.Button
    Friend WithEvents CmbBakList As System.Windows.Forms.ComboBox
End Class
End Namespace
