<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Main_Frm
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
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

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Main_Frm))
        Me.Deleted_Lbl = New System.Windows.Forms.Label()
        Me.Renamed_Lbl = New System.Windows.Forms.Label()
        Me.Created_Lbl = New System.Windows.Forms.Label()
        Me.Changed_Lbl = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Deleted_Lbl
        '
        Me.Deleted_Lbl.BackColor = System.Drawing.Color.Red
        Me.Deleted_Lbl.Font = New System.Drawing.Font("Verdana", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Deleted_Lbl.Location = New System.Drawing.Point(756, 8)
        Me.Deleted_Lbl.Name = "Deleted_Lbl"
        Me.Deleted_Lbl.Size = New System.Drawing.Size(248, 84)
        Me.Deleted_Lbl.TabIndex = 11
        Me.Deleted_Lbl.Text = "DELETED"
        Me.Deleted_Lbl.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Renamed_Lbl
        '
        Me.Renamed_Lbl.BackColor = System.Drawing.Color.Yellow
        Me.Renamed_Lbl.Font = New System.Drawing.Font("Verdana", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Renamed_Lbl.Location = New System.Drawing.Point(508, 8)
        Me.Renamed_Lbl.Name = "Renamed_Lbl"
        Me.Renamed_Lbl.Size = New System.Drawing.Size(248, 84)
        Me.Renamed_Lbl.TabIndex = 10
        Me.Renamed_Lbl.Text = "RENAMED"
        Me.Renamed_Lbl.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Created_Lbl
        '
        Me.Created_Lbl.BackColor = System.Drawing.Color.Lime
        Me.Created_Lbl.Font = New System.Drawing.Font("Verdana", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Created_Lbl.Location = New System.Drawing.Point(260, 8)
        Me.Created_Lbl.Name = "Created_Lbl"
        Me.Created_Lbl.Size = New System.Drawing.Size(248, 84)
        Me.Created_Lbl.TabIndex = 9
        Me.Created_Lbl.Text = "CREATED"
        Me.Created_Lbl.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Changed_Lbl
        '
        Me.Changed_Lbl.BackColor = System.Drawing.Color.Orange
        Me.Changed_Lbl.Font = New System.Drawing.Font("Verdana", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Changed_Lbl.Location = New System.Drawing.Point(12, 8)
        Me.Changed_Lbl.Name = "Changed_Lbl"
        Me.Changed_Lbl.Size = New System.Drawing.Size(248, 84)
        Me.Changed_Lbl.TabIndex = 8
        Me.Changed_Lbl.Text = "CHANGED"
        Me.Changed_Lbl.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Main_Frm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1016, 100)
        Me.Controls.Add(Me.Deleted_Lbl)
        Me.Controls.Add(Me.Renamed_Lbl)
        Me.Controls.Add(Me.Created_Lbl)
        Me.Controls.Add(Me.Changed_Lbl)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Main_Frm"
        Me.Text = "Form1"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Deleted_Lbl As System.Windows.Forms.Label
    Friend WithEvents Renamed_Lbl As System.Windows.Forms.Label
    Friend WithEvents Created_Lbl As System.Windows.Forms.Label
    Friend WithEvents Changed_Lbl As System.Windows.Forms.Label

End Class
