<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCancel
	Inherits System.Windows.Forms.Form
#Region "Windows フォーム デザイナーで生成されたコード "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'この呼び出しは、Windows フォーム デザイナで必要です。
		InitializeComponent()
	End Sub
	'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Windows フォーム デザイナで必要です。
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
	Public WithEvents btnStop As System.Windows.Forms.Button
	Public WithEvents costTime_Label As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。  
	'コード エディタを使って変更しないでください。
	Public WithEvents Percentage As System.Windows.Forms.Label
    Public WithEvents lblDLmessage As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCancel))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.btnStop = New System.Windows.Forms.Button()
        Me.costTime_Label = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Percentage = New System.Windows.Forms.Label()
        Me.lblDLmessage = New System.Windows.Forms.Label()
        Me.lblReadData = New System.Windows.Forms.Label()
        Me.lblWriteData = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'ProgressBar1
        '
        resources.ApplyResources(Me.ProgressBar1, "ProgressBar1")
        Me.ProgressBar1.Name = "ProgressBar1"
        '
        'btnStop
        '
        Me.btnStop.BackColor = System.Drawing.SystemColors.Control
        Me.btnStop.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnStop.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnStop.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.btnStop, "btnStop")
        Me.btnStop.Name = "btnStop"
        Me.btnStop.UseVisualStyleBackColor = False
        '
        'costTime_Label
        '
        Me.costTime_Label.BackColor = System.Drawing.SystemColors.Control
        Me.costTime_Label.Cursor = System.Windows.Forms.Cursors.Default
        Me.costTime_Label.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.costTime_Label, "costTime_Label")
        Me.costTime_Label.Name = "costTime_Label"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Percentage
        '
        Me.Percentage.BackColor = System.Drawing.SystemColors.Control
        Me.Percentage.Cursor = System.Windows.Forms.Cursors.Default
        Me.Percentage.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.Percentage, "Percentage")
        Me.Percentage.Name = "Percentage"
        '
        'lblDLmessage
        '
        Me.lblDLmessage.BackColor = System.Drawing.SystemColors.Control
        Me.lblDLmessage.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.lblDLmessage, "lblDLmessage")
        Me.lblDLmessage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDLmessage.Name = "lblDLmessage"
        '
        'lblReadData
        '
        Me.lblReadData.BackColor = System.Drawing.SystemColors.Control
        Me.lblReadData.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.lblReadData, "lblReadData")
        Me.lblReadData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblReadData.Name = "lblReadData"
        '
        'lblWriteData
        '
        Me.lblWriteData.BackColor = System.Drawing.SystemColors.Control
        Me.lblWriteData.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.lblWriteData, "lblWriteData")
        Me.lblWriteData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblWriteData.Name = "lblWriteData"
        '
        'frmCancel
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.btnStop
        Me.ControlBox = False
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.btnStop)
        Me.Controls.Add(Me.costTime_Label)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Percentage)
        Me.Controls.Add(Me.lblWriteData)
        Me.Controls.Add(Me.lblReadData)
        Me.Controls.Add(Me.lblDLmessage)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCancel"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
	Public WithEvents lblReadData As System.Windows.Forms.Label
	Public WithEvents lblWriteData As System.Windows.Forms.Label
#End Region 
End Class
