<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Dia_商品検索TB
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Dia_商品検索TB))
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.lbl_登録件数 = New System.Windows.Forms.Label
        Me.btn_閉じる = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btn_選択 = New System.Windows.Forms.Button
        Me.lbl_Message = New System.Windows.Forms.Label
        Me.dgv_一覧 = New System.Windows.Forms.DataGridView
        Me.コード = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.商品名称 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.カナ名称 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.区分 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.有効 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Panel1.SuspendLayout()
        CType(Me.dgv_一覧, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbl_登録件数
        '
        Me.lbl_登録件数.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lbl_登録件数.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.lbl_登録件数.Font = New System.Drawing.Font("MS UI Gothic", 10.0!)
        Me.lbl_登録件数.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lbl_登録件数.Location = New System.Drawing.Point(8, 8)
        Me.lbl_登録件数.Name = "lbl_登録件数"
        Me.lbl_登録件数.Size = New System.Drawing.Size(178, 32)
        Me.lbl_登録件数.TabIndex = 34
        Me.lbl_登録件数.Text = "登録件数　XX0　件"
        Me.lbl_登録件数.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btn_閉じる
        '
        Me.btn_閉じる.Image = CType(resources.GetObject("btn_閉じる.Image"), System.Drawing.Image)
        Me.btn_閉じる.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btn_閉じる.Location = New System.Drawing.Point(3, 448)
        Me.btn_閉じる.Name = "btn_閉じる"
        Me.btn_閉じる.Size = New System.Drawing.Size(190, 50)
        Me.btn_閉じる.TabIndex = 2
        Me.btn_閉じる.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackgroundImage = CType(resources.GetObject("Panel1.BackgroundImage"), System.Drawing.Image)
        Me.Panel1.Controls.Add(Me.lbl_登録件数)
        Me.Panel1.Controls.Add(Me.btn_閉じる)
        Me.Panel1.Controls.Add(Me.btn_選択)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel1.Location = New System.Drawing.Point(718, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(195, 506)
        Me.Panel1.TabIndex = 32
        '
        'btn_選択
        '
        Me.btn_選択.Image = CType(resources.GetObject("btn_選択.Image"), System.Drawing.Image)
        Me.btn_選択.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btn_選択.Location = New System.Drawing.Point(3, 56)
        Me.btn_選択.Name = "btn_選択"
        Me.btn_選択.Size = New System.Drawing.Size(190, 50)
        Me.btn_選択.TabIndex = 1
        Me.btn_選択.UseVisualStyleBackColor = True
        '
        'lbl_Message
        '
        Me.lbl_Message.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lbl_Message.Font = New System.Drawing.Font("MS UI Gothic", 10.0!)
        Me.lbl_Message.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lbl_Message.Location = New System.Drawing.Point(8, 8)
        Me.lbl_Message.Name = "lbl_Message"
        Me.lbl_Message.Size = New System.Drawing.Size(701, 32)
        Me.lbl_Message.TabIndex = 36
        Me.lbl_Message.Text = "メッセージを表示"
        Me.lbl_Message.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dgv_一覧
        '
        Me.dgv_一覧.AllowUserToAddRows = False
        Me.dgv_一覧.AllowUserToDeleteRows = False
        Me.dgv_一覧.AllowUserToResizeColumns = False
        Me.dgv_一覧.AllowUserToResizeRows = False
        Me.dgv_一覧.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        Me.dgv_一覧.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        DataGridViewCellStyle5.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgv_一覧.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.dgv_一覧.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgv_一覧.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.コード, Me.商品名称, Me.カナ名称, Me.区分, Me.有効})
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgv_一覧.DefaultCellStyle = DataGridViewCellStyle1
        Me.dgv_一覧.EnableHeadersVisualStyles = False
        Me.dgv_一覧.Location = New System.Drawing.Point(8, 56)
        Me.dgv_一覧.MultiSelect = False
        Me.dgv_一覧.Name = "dgv_一覧"
        Me.dgv_一覧.ReadOnly = True
        Me.dgv_一覧.RowHeadersVisible = False
        Me.dgv_一覧.RowTemplate.Height = 21
        Me.dgv_一覧.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgv_一覧.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgv_一覧.Size = New System.Drawing.Size(701, 437)
        Me.dgv_一覧.TabIndex = 0
        '
        'コード
        '
        Me.コード.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.コード.DefaultCellStyle = DataGridViewCellStyle2
        Me.コード.HeaderText = "コード"
        Me.コード.Name = "コード"
        Me.コード.ReadOnly = True
        Me.コード.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.コード.Width = 70
        '
        '商品名称
        '
        Me.商品名称.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.商品名称.DefaultCellStyle = DataGridViewCellStyle3
        Me.商品名称.HeaderText = "商品名称"
        Me.商品名称.Name = "商品名称"
        Me.商品名称.ReadOnly = True
        Me.商品名称.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.商品名称.Width = 240
        '
        'カナ名称
        '
        Me.カナ名称.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.カナ名称.DefaultCellStyle = DataGridViewCellStyle4
        Me.カナ名称.HeaderText = "カナ名称"
        Me.カナ名称.Name = "カナ名称"
        Me.カナ名称.ReadOnly = True
        Me.カナ名称.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.カナ名称.Width = 200
        '
        '区分
        '
        Me.区分.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.区分.DefaultCellStyle = DataGridViewCellStyle6
        Me.区分.HeaderText = "区分"
        Me.区分.Name = "区分"
        Me.区分.ReadOnly = True
        Me.区分.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.区分.Width = 60
        '
        '有効
        '
        Me.有効.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.有効.DefaultCellStyle = DataGridViewCellStyle7
        Me.有効.HeaderText = "有効"
        Me.有効.Name = "有効"
        Me.有効.ReadOnly = True
        Me.有効.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.有効.Width = 60
        '
        'Dia_商品検索TB
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(913, 506)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.lbl_Message)
        Me.Controls.Add(Me.dgv_一覧)
        Me.KeyPreview = True
        Me.Name = "Dia_商品検索TB"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "商品マスタ検索"
        Me.Panel1.ResumeLayout(False)
        CType(Me.dgv_一覧, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lbl_登録件数 As System.Windows.Forms.Label
    Friend WithEvents btn_閉じる As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btn_選択 As System.Windows.Forms.Button
    Friend WithEvents lbl_Message As System.Windows.Forms.Label
    Friend WithEvents dgv_一覧 As System.Windows.Forms.DataGridView
    Friend WithEvents コード As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 商品名称 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents カナ名称 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 区分 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 有効 As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
