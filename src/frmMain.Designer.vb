Namespace QQBackup
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.LabCap = New System.Windows.Forms.Label()
        Me.LabQQNum = New System.Windows.Forms.Label()
        Me.CmbQQNum = New System.Windows.Forms.ComboBox()
        Me.ButGetList = New System.Windows.Forms.Button()
        Me.ButBrow = New System.Windows.Forms.Button()
        Me.LstViewList = New System.Windows.Forms.ListView()
        Me.WebBrw = New System.Windows.Forms.WebBrowser()
        Me.ButBak = New System.Windows.Forms.Button()
        Me.ButExp = New System.Windows.Forms.Button()
        Me.ButSet = New System.Windows.Forms.Button()
        Me.TxtBoxLog = New System.Windows.Forms.TextBox()
        Me.LabCpy = New System.Windows.Forms.Label()
        Me.ButHelp = New System.Windows.Forms.Button()
        Me.ButAbout = New System.Windows.Forms.Button()
        Me.TxtKey = New System.Windows.Forms.TextBox()
        Me.LabKey = New System.Windows.Forms.Label()
        Me.CmbType = New System.Windows.Forms.ComboBox()
        Me.ButSearch = New System.Windows.Forms.Button()
        Me.bgWorker = New System.ComponentModel.BackgroundWorker()
        Me.ButStop = New System.Windows.Forms.Button()
        Me.ButTj = New System.Windows.Forms.Button()
        Me.ChkLogin = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'LabCap
        '
        Me.LabCap.AutoSize = True
        Me.LabCap.Font = New System.Drawing.Font("黑体", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.LabCap.Location = New System.Drawing.Point(12, 10)
        Me.LabCap.Name = "LabCap"
        Me.LabCap.Size = New System.Drawing.Size(157, 20)
        Me.LabCap.TabIndex = 0
        Me.LabCap.Text = "QQ空间备份工具"
        '
        'LabQQNum
        '
        Me.LabQQNum.AutoSize = True
        Me.LabQQNum.Location = New System.Drawing.Point(181, 15)
        Me.LabQQNum.Name = "LabQQNum"
        Me.LabQQNum.Size = New System.Drawing.Size(59, 12)
        Me.LabQQNum.TabIndex = 1
        Me.LabQQNum.Text = "QQ号码(&N)"
        '
        'CmbQQNum
        '
        Me.CmbQQNum.FormattingEnabled = True
        Me.CmbQQNum.Location = New System.Drawing.Point(245, 11)
        Me.CmbQQNum.Name = "CmbQQNum"
        Me.CmbQQNum.Size = New System.Drawing.Size(130, 20)
        Me.CmbQQNum.TabIndex = 2
        '
        'ButGetList
        '
        Me.ButGetList.Location = New System.Drawing.Point(380, 9)
        Me.ButGetList.Name = "ButGetList"
        Me.ButGetList.Size = New System.Drawing.Size(106, 24)
        Me.ButGetList.TabIndex = 3
        Me.ButGetList.Text = "下载日志列表(&D)"
        Me.ButGetList.UseVisualStyleBackColor = True
        '
        'ButBrow
        '
        Me.ButBrow.Location = New System.Drawing.Point(586, 9)
        Me.ButBrow.Name = "ButBrow"
        Me.ButBrow.Size = New System.Drawing.Size(88, 24)
        Me.ButBrow.TabIndex = 4
        Me.ButBrow.Text = "离线阅读(&F)"
        Me.ButBrow.UseVisualStyleBackColor = True
        '
        'LstViewList
        '
        Me.LstViewList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LstViewList.FullRowSelect = True
        Me.LstViewList.Location = New System.Drawing.Point(12, 79)
        Me.LstViewList.Name = "LstViewList"
        Me.LstViewList.Size = New System.Drawing.Size(314, 582)
        Me.LstViewList.TabIndex = 13
        Me.LstViewList.UseCompatibleStateImageBehavior = False
        '
        'WebBrw
        '
        Me.WebBrw.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WebBrw.Location = New System.Drawing.Point(332, 52)
        Me.WebBrw.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrw.Name = "WebBrw"
        Me.WebBrw.ScriptErrorsSuppressed = True
        Me.WebBrw.Size = New System.Drawing.Size(648, 443)
        Me.WebBrw.TabIndex = 14
        '
        'ButBak
        '
        Me.ButBak.Location = New System.Drawing.Point(679, 9)
        Me.ButBak.Name = "ButBak"
        Me.ButBak.Size = New System.Drawing.Size(58, 24)
        Me.ButBak.TabIndex = 5
        Me.ButBak.Text = "备份(&B)"
        Me.ButBak.UseVisualStyleBackColor = True
        '
        'ButExp
        '
        Me.ButExp.Enabled = False
        Me.ButExp.Location = New System.Drawing.Point(742, 9)
        Me.ButExp.Name = "ButExp"
        Me.ButExp.Size = New System.Drawing.Size(64, 24)
        Me.ButExp.TabIndex = 6
        Me.ButExp.Text = "导出(&E)"
        Me.ButExp.UseVisualStyleBackColor = True
        '
        'ButSet
        '
        Me.ButSet.Location = New System.Drawing.Point(879, 9)
        Me.ButSet.Name = "ButSet"
        Me.ButSet.Size = New System.Drawing.Size(83, 24)
        Me.ButSet.TabIndex = 8
        Me.ButSet.Text = "参数设置(&S)"
        Me.ButSet.UseVisualStyleBackColor = True
        '
        'TxtBoxLog
        '
        Me.TxtBoxLog.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtBoxLog.Location = New System.Drawing.Point(332, 501)
        Me.TxtBoxLog.Multiline = True
        Me.TxtBoxLog.Name = "TxtBoxLog"
        Me.TxtBoxLog.ReadOnly = True
        Me.TxtBoxLog.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtBoxLog.Size = New System.Drawing.Size(648, 134)
        Me.TxtBoxLog.TabIndex = 15
        '
        'LabCpy
        '
        Me.LabCpy.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabCpy.AutoSize = True
        Me.LabCpy.Location = New System.Drawing.Point(332, 649)
        Me.LabCpy.Name = "LabCpy"
        Me.LabCpy.Size = New System.Drawing.Size(251, 12)
        Me.LabCpy.TabIndex = 16
        Me.LabCpy.Text = "晨星软件阿明出品(C)2010-Forever"
        '
        'ButHelp
        '
        Me.ButHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButHelp.Location = New System.Drawing.Point(654, 644)
        Me.ButHelp.Name = "ButHelp"
        Me.ButHelp.Size = New System.Drawing.Size(75, 23)
        Me.ButHelp.TabIndex = 17
        Me.ButHelp.Text = "帮助(&H)"
        Me.ButHelp.UseVisualStyleBackColor = True
        '
        'ButAbout
        '
        Me.ButAbout.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButAbout.Location = New System.Drawing.Point(749, 644)
        Me.ButAbout.Name = "ButAbout"
        Me.ButAbout.Size = New System.Drawing.Size(75, 23)
        Me.ButAbout.TabIndex = 18
        Me.ButAbout.Text = "关于(&A)"
        Me.ButAbout.UseVisualStyleBackColor = True
        '
        'TxtKey
        '
        Me.TxtKey.Location = New System.Drawing.Point(70, 51)
        Me.TxtKey.Name = "TxtKey"
        Me.TxtKey.Size = New System.Drawing.Size(112, 21)
        Me.TxtKey.TabIndex = 10
        '
        'LabKey
        '
        Me.LabKey.AutoSize = True
        Me.LabKey.Location = New System.Drawing.Point(10, 55)
        Me.LabKey.Name = "LabKey"
        Me.LabKey.Size = New System.Drawing.Size(59, 12)
        Me.LabKey.TabIndex = 9
        Me.LabKey.Text = "关键字(&K)"
        '
        'CmbType
        '
        Me.CmbType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbType.FormattingEnabled = True
        Me.CmbType.Items.AddRange(New Object() {"标题", "内容"})
        Me.CmbType.Location = New System.Drawing.Point(188, 52)
        Me.CmbType.Name = "CmbType"
        Me.CmbType.Size = New System.Drawing.Size(71, 20)
        Me.CmbType.TabIndex = 11
        '
        'ButSearch
        '
        Me.ButSearch.Location = New System.Drawing.Point(267, 50)
        Me.ButSearch.Name = "ButSearch"
        Me.ButSearch.Size = New System.Drawing.Size(56, 23)
        Me.ButSearch.TabIndex = 12
        Me.ButSearch.Text = "搜索(&C)"
        Me.ButSearch.UseVisualStyleBackColor = True
        '
        'bgWorker
        '
        Me.bgWorker.WorkerReportsProgress = True
        Me.bgWorker.WorkerSupportsCancellation = True
        '
        'ButStop
        '
        Me.ButStop.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButStop.Enabled = False
        Me.ButStop.Location = New System.Drawing.Point(811, 10)
        Me.ButStop.Name = "ButStop"
        Me.ButStop.Size = New System.Drawing.Size(63, 23)
        Me.ButStop.TabIndex = 7
        Me.ButStop.Text = "停止(&T)"
        Me.ButStop.UseVisualStyleBackColor = True
        '
        'ButTj
        '
        Me.ButTj.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButTj.ForeColor = System.Drawing.Color.Red
        Me.ButTj.Location = New System.Drawing.Point(848, 644)
        Me.ButTj.Name = "ButTj"
        Me.ButTj.Size = New System.Drawing.Size(132, 23)
        Me.ButTj.TabIndex = 19
        Me.ButTj.Text = "将程序推荐给朋友(&T)"
        Me.ButTj.UseVisualStyleBackColor = True
        '
        'ChkLogin
        '
        Me.ChkLogin.AutoSize = True
        Me.ChkLogin.Location = New System.Drawing.Point(491, 7)
        Me.ChkLogin.Name = "ChkLogin"
        Me.ChkLogin.Size = New System.Drawing.Size(90, 28)
        Me.ChkLogin.TabIndex = 20
        Me.ChkLogin.Text = "登录QQ下载" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "所有日志(&L)"
        Me.ChkLogin.UseVisualStyleBackColor = True
        '
        'frmMain
        '
        Me.AcceptButton = Me.ButGetList
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButStop
        Me.ClientSize = New System.Drawing.Size(992, 673)
        Me.Controls.Add(Me.ChkLogin)
        Me.Controls.Add(Me.ButTj)
        Me.Controls.Add(Me.ButStop)
        Me.Controls.Add(Me.ButSearch)
        Me.Controls.Add(Me.CmbType)
        Me.Controls.Add(Me.LabKey)
        Me.Controls.Add(Me.TxtKey)
        Me.Controls.Add(Me.ButAbout)
        Me.Controls.Add(Me.ButHelp)
        Me.Controls.Add(Me.LabCpy)
        Me.Controls.Add(Me.TxtBoxLog)
        Me.Controls.Add(Me.ButSet)
        Me.Controls.Add(Me.ButExp)
        Me.Controls.Add(Me.ButBak)
        Me.Controls.Add(Me.WebBrw)
        Me.Controls.Add(Me.LstViewList)
        Me.Controls.Add(Me.ButBrow)
        Me.Controls.Add(Me.ButGetList)
        Me.Controls.Add(Me.CmbQQNum)
        Me.Controls.Add(Me.LabQQNum)
        Me.Controls.Add(Me.LabCap)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "QQ空间备份工具"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LabCap As System.Windows.Forms.Label
    Friend WithEvents LabQQNum As System.Windows.Forms.Label
    Friend WithEvents CmbQQNum As System.Windows.Forms.ComboBox
    Friend WithEvents ButGetList As System.Windows.Forms.Button
    Friend WithEvents ButBrow As System.Windows.Forms.Button
    Friend WithEvents LstViewList As System.Windows.Forms.ListView
    Friend WithEvents WebBrw As System.Windows.Forms.WebBrowser
    Friend WithEvents ButBak As System.Windows.Forms.Button
    Friend WithEvents ButExp As System.Windows.Forms.Button
    Friend WithEvents ButSet As System.Windows.Forms.Button
    Friend WithEvents TxtBoxLog As System.Windows.Forms.TextBox
    Friend WithEvents LabCpy As System.Windows.Forms.Label
    Friend WithEvents ButHelp As System.Windows.Forms.Button
    Friend WithEvents ButAbout As System.Windows.Forms.Button
    Friend WithEvents TxtKey As System.Windows.Forms.TextBox
    Friend WithEvents LabKey As System.Windows.Forms.Label
    Friend WithEvents CmbType As System.Windows.Forms.ComboBox
    Friend WithEvents ButSearch As System.Windows.Forms.Button
    Friend WithEvents bgWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents ButStop As System.Windows.Forms.Button
    Friend WithEvents ButTj As System.Windows.Forms.Button
    Friend WithEvents ChkLogin As System.Windows.Forms.CheckBox

End Class
End Namespace
