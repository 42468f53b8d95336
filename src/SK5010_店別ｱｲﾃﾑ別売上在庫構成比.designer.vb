<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class mFrmSK5010_店別ｱｲﾃﾑ別売上在庫構成比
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(mFrmSK5010_店別ｱｲﾃﾑ別売上在庫構成比))
        Me.CntHP = New cntHaedPanel.cntHeadPanel
        Me.CntFP = New cntFkeyPanel.cntFkeyPanel
        Me.mrs店別ｱｲﾃﾑ別売上在庫構成比 = New GrapeCity.Win.ElTabelle.MultiRowSheet
        Me.lbl店舗NmFrom = New System.Windows.Forms.Label
        Me.lbl店舗 = New System.Windows.Forms.Label
        CType(Me.mrs店別ｱｲﾃﾑ別売上在庫構成比, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CntHP
        '
        Me.CntHP.Location = New System.Drawing.Point(0, 0)
        Me.CntHP.Name = "CntHP"
        Me.CntHP.Size = New System.Drawing.Size(1014, 101)
        Me.CntHP.TabIndex = 1
        Me.CntHP.TabStop = False
        '
        'CntFP
        '
        Me.CntFP.Location = New System.Drawing.Point(0, 614)
        Me.CntFP.Name = "CntFP"
        Me.CntFP.Size = New System.Drawing.Size(1014, 99)
        Me.CntFP.TabIndex = 2
        Me.CntFP.TabStop = False
        '
        'mrs店別ｱｲﾃﾑ別売上在庫構成比
        '
        Me.mrs店別ｱｲﾃﾑ別売上在庫構成比.Data = CType(resources.GetObject("mrs店別ｱｲﾃﾑ別売上在庫構成比.Data"), GrapeCity.Win.ElTabelle.TemplateData)
        Me.mrs店別ｱｲﾃﾑ別売上在庫構成比.Location = New System.Drawing.Point(12, 157)
        Me.mrs店別ｱｲﾃﾑ別売上在庫構成比.MaxMRows = 1
        Me.mrs店別ｱｲﾃﾑ別売上在庫構成比.Name = "mrs店別ｱｲﾃﾑ別売上在庫構成比"
        Me.mrs店別ｱｲﾃﾑ別売上在庫構成比.RowFooters.MaxMFooters = 1
        Me.mrs店別ｱｲﾃﾑ別売上在庫構成比.RowHeaders.MaxMHeaders = 1
        Me.mrs店別ｱｲﾃﾑ別売上在庫構成比.Size = New System.Drawing.Size(989, 410)
        Me.mrs店別ｱｲﾃﾑ別売上在庫構成比.TabIndex = 18
        Me.mrs店別ｱｲﾃﾑ別売上在庫構成比.Text = "MultiRowSheet2"
        '
        'lbl店舗NmFrom
        '
        Me.lbl店舗NmFrom.AutoEllipsis = True
        Me.lbl店舗NmFrom.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl店舗NmFrom.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl店舗NmFrom.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl店舗NmFrom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl店舗NmFrom.Location = New System.Drawing.Point(168, 104)
        Me.lbl店舗NmFrom.Name = "lbl店舗NmFrom"
        Me.lbl店舗NmFrom.Size = New System.Drawing.Size(398, 50)
        Me.lbl店舗NmFrom.TabIndex = 151
        Me.lbl店舗NmFrom.Text = "　"
        '
        'lbl店舗
        '
        Me.lbl店舗.BackColor = System.Drawing.Color.Transparent
        Me.lbl店舗.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl店舗.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl店舗.Location = New System.Drawing.Point(12, 104)
        Me.lbl店舗.Name = "lbl店舗"
        Me.lbl店舗.Size = New System.Drawing.Size(150, 28)
        Me.lbl店舗.TabIndex = 152
        Me.lbl店舗.Text = "店舗:"
        Me.lbl店舗.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'mFrmSK5010_店別ｱｲﾃﾑ別売上在庫構成比
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1013, 713)
        Me.ControlBox = False
        Me.Controls.Add(Me.lbl店舗)
        Me.Controls.Add(Me.lbl店舗NmFrom)
        Me.Controls.Add(Me.mrs店別ｱｲﾃﾑ別売上在庫構成比)
        Me.Controls.Add(Me.CntFP)
        Me.Controls.Add(Me.CntHP)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "mFrmSK5010_店別ｱｲﾃﾑ別売上在庫構成比"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SK5010 店別ｱｲﾃﾑ別売上在庫構成比"
        CType(Me.mrs店別ｱｲﾃﾑ別売上在庫構成比, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents CntHP As cntHaedPanel.cntHeadPanel
    Friend WithEvents CntFP As cntFkeyPanel.cntFkeyPanel
    Friend WithEvents mrs店別ｱｲﾃﾑ別売上在庫構成比 As GrapeCity.Win.ElTabelle.MultiRowSheet
    Public WithEvents lbl店舗NmFrom As System.Windows.Forms.Label
    Public WithEvents lbl店舗 As System.Windows.Forms.Label
End Class
