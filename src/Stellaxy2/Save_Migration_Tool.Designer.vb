Namespace Stellaxy2
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Save_Migration_Tool
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Save_Migration_Tool))
        Me.btnScan = New System.Windows.Forms.Button()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.btnLoad = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btnScan
        '
        Me.btnScan.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnScan.Location = New System.Drawing.Point(0, 0)
        Me.btnScan.Name = "btnScan"
        Me.btnScan.Size = New System.Drawing.Size(312, 23)
        Me.btnScan.TabIndex = 0
        Me.btnScan.Text = "Scan For Old Saves"
        Me.btnScan.UseVisualStyleBackColor = True
        '
        'ListBox1
        '
        Me.ListBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(0, 23)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(312, 329)
        Me.ListBox1.TabIndex = 1
        '
        'btnLoad
        '
        Me.btnLoad.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnLoad.Location = New System.Drawing.Point(0, 329)
        Me.btnLoad.Name = "btnLoad"
        Me.btnLoad.Size = New System.Drawing.Size(312, 23)
        Me.btnLoad.TabIndex = 2
        Me.btnLoad.Text = "Load This Save"
        Me.btnLoad.UseVisualStyleBackColor = True
        '
        'Save_Migration_Tool
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(312, 352)
        Me.Controls.Add(Me.btnLoad)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.btnScan)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Save_Migration_Tool"
        Me.Text = "Stellaxy Save Migration Tool"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnScan As Button
    Friend WithEvents ListBox1 As ListBox
    Friend WithEvents btnLoad As Button
End Class
End Namespace
