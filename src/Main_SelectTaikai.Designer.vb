<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Main_SelectTaikai
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        dgvTaikai = New DataGridView()
        Button1 = New Button()
        Button2 = New Button()
        Button3 = New Button()
        CType(dgvTaikai, ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' dgvTaikai
        ' 
        dgvTaikai.AllowUserToAddRows = False
        dgvTaikai.AllowUserToDeleteRows = False
        dgvTaikai.AllowUserToResizeRows = False
        dgvTaikai.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        dgvTaikai.EditMode = DataGridViewEditMode.EditProgrammatically
        dgvTaikai.Location = New Point(12, 12)
        dgvTaikai.Name = "dgvTaikai"
        dgvTaikai.RowHeadersVisible = False
        dgvTaikai.RowTemplate.Height = 21
        dgvTaikai.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgvTaikai.Size = New Size(610, 533)
        dgvTaikai.TabIndex = 0
        ' 
        ' Button1
        ' 
        Button1.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Button1.Location = New Point(628, 500)
        Button1.Name = "Button1"
        Button1.Size = New Size(140, 45)
        Button1.TabIndex = 1
        Button1.Text = "選択せずに終了"
        Button1.UseVisualStyleBackColor = True
        ' 
        ' Button2
        ' 
        Button2.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Button2.Location = New Point(628, 12)
        Button2.Name = "Button2"
        Button2.Size = New Size(140, 45)
        Button2.TabIndex = 2
        Button2.Text = "サーバーの選択"
        Button2.UseVisualStyleBackColor = True
        ' 
        ' Button3
        ' 
        Button3.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Button3.BackColor = Color.PaleGreen
        Button3.Location = New Point(628, 74)
        Button3.Name = "Button3"
        Button3.Size = New Size(140, 45)
        Button3.TabIndex = 3
        Button3.Text = "選択"
        Button3.UseVisualStyleBackColor = False
        ' 
        ' Main_SelectTaikai
        ' 
        AutoScaleDimensions = New SizeF(6F, 12F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(780, 557)
        Controls.Add(Button3)
        Controls.Add(Button2)
        Controls.Add(Button1)
        Controls.Add(dgvTaikai)
        FormBorderStyle = FormBorderStyle.Fixed3D
        Name = "Main_SelectTaikai"
        Text = "競技処理をする大会を選択します。"
        CType(dgvTaikai, ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
    End Sub

    Friend WithEvents dgvTaikai As Windows.Forms.DataGridView
    Friend WithEvents Button1 As Windows.Forms.Button
    Friend WithEvents Button2 As Windows.Forms.Button
    Friend WithEvents Button3 As Button
End Class
