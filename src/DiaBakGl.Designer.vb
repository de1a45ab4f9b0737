Namespace QQBackup
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DiaBakGl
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
        Me.LabBakList = New System.Windows.Forms.Label
        Me.LabDetail = New System.Windows.Forms.Label
        Me.CmbBakList = New System.Windows.Forms.ComboBox
        Me.TxtBakDetail = New System.Windows.Forms.TextBox
        Me.LstBlog = New System.Windows.Forms.ListBox
        Me.ButDelList = New System.Windows.Forms.Button
        Me.ButChkAll = New System.Windows.Forms.Button
        Me.ButChkNo = New System.Windows.Forms.Button
        Me.ButDelChk = New System.Windows.Forms.Button
        Me.ButReturn = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'LabBakList
        '
        Me.LabBakList.AutoSize = True
        Me.LabBakList.Location = New System.Drawing.Point(35, 9)
        Me.LabBakList.Name = "LabBakList"
        Me.LabBakList.Size = New System.Drawing.Size(95, 12)
        Me.LabBakList.TabIndex = 1
        Me.LabBakList.Text = "备份文件列表(&L)"
        '
        'LabDetail
        '
        Me.LabDetail.AutoSize = True
        Me.LabDetail.Location = New System.Drawing.Point(181, 9)
        Me.LabDetail.Name = "LabDetail"
        Me.LabDetail.Size = New System.Drawing.Size(95, 12)
        Me.LabDetail.TabIndex = 2
        Me.LabDetail.Text = "备份文件详情(&X)"
        '
        'CmbBakList
        '
        Me.CmbBakList.FormattingEnabled = True
        Me.CmbBakList.Location = New System.Drawing.Point(37, 36)
        Me.CmbBakList.Name = "CmbBakList"
        Me.CmbBakList.Size = New System.Drawing.Size(121, 20)
        Me.CmbBakList.TabIndex = 3
        '
        'TxtBakDetail
        '
        Me.TxtBakDetail.Location = New System.Drawing.Point(183, 36)
        Me.TxtBakDetail.Multiline = True
        Me.TxtBakDetail.Name = "TxtBakDetail"
        Me.TxtBakDetail.ReadOnly = True
        Me.TxtBakDetail.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtBakDetail.Size = New System.Drawing.Size(285, 49)
        Me.TxtBakDetail.TabIndex = 4
        '
        'LstBlog
        '
        Me.LstBlog.FormattingEnabled = True
        Me.LstBlog.ItemHeight = 12
        Me.LstBlog.Location = New System.Drawing.Point(38, 97)
        Me.LstBlog.Name = "LstBlog"
        Me.LstBlog.Size = New System.Drawing.Size(430, 448)
        Me.LstBlog.TabIndex = 5
        '
        'ButDelList
        '
        Me.ButDelList.Location = New System.Drawing.Point(55, 62)
        Me.ButDelList.Name = "ButDelList"
        Me.ButDelList.Size = New System.Drawing.Size(75, 23)
        Me.ButDelList.TabIndex = 6
        Me.ButDelList.Text = "删除(&D)"
        Me.ButDelList.UseVisualStyleBackColor = True
        '
        'ButChkAll
        '
        Me.ButChkAll.Location = New System.Drawing.Point(16, 7)
        Me.ButChkAll.Name = "ButChkAll"
        Me.ButChkAll.Size = New System.Drawing.Size(55, 23)
        Me.ButChkAll.TabIndex = 7
        Me.ButChkAll.Text = "全选(&A)"
        Me.ButChkAll.UseVisualStyleBackColor = True
        '
        'ButChkNo
        '
        Me.ButChkNo.Location = New System.Drawing.Point(88, 7)
        Me.ButChkNo.Name = "ButChkNo"
        Me.ButChkNo.Size = New System.Drawing.Size(57, 23)
        Me.ButChkNo.TabIndex = 8
        Me.ButChkNo.Text = "反选(&N)"
        Me.ButChkNo.UseVisualStyleBackColor = True
        '
        'ButDelChk
        '
        Me.ButDelChk.Location = New System.Drawing.Point(164, 7)
        Me.ButDelChk.Name = "ButDelChk"
        Me.ButDelChk.Size = New System.Drawing.Size(80, 23)
        Me.ButDelChk.TabIndex = 9
        Me.ButDelChk.Text = "删除所选(&S)"
        Me.ButDelChk.UseVisualStyleBackColor = True
        '
        'ButReturn
        '
        Me.ButReturn.Location = New System.Drawing.Point(375, 559)
        Me.ButReturn.Name = "ButReturn"
        Me.ButReturn.Size = New System.Drawing.Size(75, 23)
        Me.ButReturn.TabIndex = 10
        Me.ButReturn.Text = "返回(&R)"
        Me.ButReturn.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.ButChkAll)
        Me.Panel1.Controls.Add(Me.ButChkNo)
        Me.Panel1.Controls.Add(Me.ButDelChk)
        Me.Panel1.Location = New System.Drawing.Point(38, 551)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(259, 35)
        Me.Panel1.TabIndex = 11
        '
        'DiaBakGl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(485, 598)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.ButReturn)
        Me.Controls.Add(Me.ButDelList)
        Me.Controls.Add(Me.LstBlog)
        Me.Controls.Add(Me.TxtBakDetail)
        Me.Controls.Add(Me.CmbBakList)
        Me.Controls.Add(Me.LabDetail)
        Me.Controls.Add(Me.LabBakList)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DiaBakGl"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "备份管理"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabBakList As System.Windows.Forms.Label
    Friend WithEvents LabDetail As System.Windows.Forms.Label
    Friend WithEvents CmbBakList As System.Windows.Forms.ComboBox
    Friend WithEvents TxtBakDetail As System.Windows.Forms.TextBox
    Friend WithEvents LstBlog As System.Windows.Forms.ListBox
    Friend WithEvents ButDelList As System.Windows.Forms.Button
    Friend WithEvents ButChkAll As System.Windows.Forms.Button
    Friend WithEvents ButChkNo As System.Windows.Forms.Button
    Friend WithEvents ButDelChk As System.Windows.Forms.Button
    Friend WithEvents ButReturn As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel

End Class
End Namespace
