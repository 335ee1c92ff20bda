<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class MainForm
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.RdHTML = New System.Windows.Forms.RadioButton()
        Me.RdExcel = New System.Windows.Forms.RadioButton()
        Me.lblKaijo = New System.Windows.Forms.Label()
        Me.lblKaisai = New System.Windows.Forms.Label()
        Me.lblPlace = New System.Windows.Forms.Label()
        Me.lblDate = New System.Windows.Forms.Label()
        Me.lbl大会名 = New System.Windows.Forms.Label()
        Me.BtnExecute = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(354, 24)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "エントリー確認用一覧を作成します。"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RdHTML)
        Me.GroupBox1.Controls.Add(Me.RdExcel)
        Me.GroupBox1.Location = New System.Drawing.Point(162, 159)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(321, 53)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "出力先"
        '
        'RdHTML
        '
        Me.RdHTML.AutoSize = True
        Me.RdHTML.Font = New System.Drawing.Font("MS UI Gothic", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RdHTML.Location = New System.Drawing.Point(160, 19)
        Me.RdHTML.Name = "RdHTML"
        Me.RdHTML.Size = New System.Drawing.Size(151, 23)
        Me.RdHTML.TabIndex = 1
        Me.RdHTML.Text = "HTML（公開用）"
        Me.RdHTML.UseVisualStyleBackColor = True
        '
        'RdExcel
        '
        Me.RdExcel.AutoSize = True
        Me.RdExcel.Checked = True
        Me.RdExcel.Font = New System.Drawing.Font("MS UI Gothic", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RdExcel.Location = New System.Drawing.Point(6, 18)
        Me.RdExcel.Name = "RdExcel"
        Me.RdExcel.Size = New System.Drawing.Size(148, 23)
        Me.RdExcel.TabIndex = 0
        Me.RdExcel.TabStop = True
        Me.RdExcel.Text = "Excel（印刷用）"
        Me.RdExcel.UseVisualStyleBackColor = True
        '
        'lblKaijo
        '
        Me.lblKaijo.AutoSize = True
        Me.lblKaijo.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblKaijo.Location = New System.Drawing.Point(172, 106)
        Me.lblKaijo.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblKaijo.Name = "lblKaijo"
        Me.lblKaijo.Size = New System.Drawing.Size(40, 16)
        Me.lblKaijo.TabIndex = 404
        Me.lblKaijo.Text = "会場"
        '
        'lblKaisai
        '
        Me.lblKaisai.AutoSize = True
        Me.lblKaisai.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblKaisai.Location = New System.Drawing.Point(172, 126)
        Me.lblKaisai.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblKaisai.Name = "lblKaisai"
        Me.lblKaisai.Size = New System.Drawing.Size(56, 16)
        Me.lblKaisai.TabIndex = 403
        Me.lblKaisai.Text = "開催日"
        '
        'lblPlace
        '
        Me.lblPlace.AutoSize = True
        Me.lblPlace.Font = New System.Drawing.Font("MS UI Gothic", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPlace.Location = New System.Drawing.Point(255, 103)
        Me.lblPlace.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblPlace.Name = "lblPlace"
        Me.lblPlace.Size = New System.Drawing.Size(47, 19)
        Me.lblPlace.TabIndex = 402
        Me.lblPlace.Text = "会場"
        '
        'lblDate
        '
        Me.lblDate.AutoSize = True
        Me.lblDate.Font = New System.Drawing.Font("MS UI Gothic", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblDate.Location = New System.Drawing.Point(255, 122)
        Me.lblDate.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(66, 19)
        Me.lblDate.TabIndex = 401
        Me.lblDate.Text = "開催日"
        '
        'lbl大会名
        '
        Me.lbl大会名.AutoSize = True
        Me.lbl大会名.Font = New System.Drawing.Font("MS UI Gothic", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl大会名.Location = New System.Drawing.Point(52, 71)
        Me.lbl大会名.Name = "lbl大会名"
        Me.lbl大会名.Size = New System.Drawing.Size(66, 19)
        Me.lbl大会名.TabIndex = 400
        Me.lbl大会名.Text = "大会名"
        '
        'BtnExecute
        '
        Me.BtnExecute.BackColor = System.Drawing.Color.DarkOliveGreen
        Me.BtnExecute.Font = New System.Drawing.Font("MS UI Gothic", 30.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnExecute.ForeColor = System.Drawing.Color.White
        Me.BtnExecute.Location = New System.Drawing.Point(162, 243)
        Me.BtnExecute.Name = "BtnExecute"
        Me.BtnExecute.Size = New System.Drawing.Size(321, 69)
        Me.BtnExecute.TabIndex = 405
        Me.BtnExecute.Text = "実　行"
        Me.BtnExecute.UseVisualStyleBackColor = False
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button2.Location = New System.Drawing.Point(512, 323)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(120, 50)
        Me.Button2.TabIndex = 406
        Me.Button2.Text = "終了"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(644, 385)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.BtnExecute)
        Me.Controls.Add(Me.lblKaijo)
        Me.Controls.Add(Me.lblKaisai)
        Me.Controls.Add(Me.lblPlace)
        Me.Controls.Add(Me.lblDate)
        Me.Controls.Add(Me.lbl大会名)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "MainForm"
        Me.Text = "EntryCheckr"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents RdHTML As RadioButton
    Friend WithEvents RdExcel As RadioButton
    Friend WithEvents lblKaijo As Label
    Friend WithEvents lblKaisai As Label
    Friend WithEvents lblPlace As Label
    Friend WithEvents lblDate As Label
    Friend WithEvents lbl大会名 As Label
    Friend WithEvents BtnExecute As Button
    Friend WithEvents Button2 As Button
End Class
