Namespace Util.Ayuda

    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Class AcercaDE2010
        Inherits System.Windows.Forms.Form

        'Form reemplaza a Dispose para limpiar la lista de componentes.
        <System.Diagnostics.DebuggerNonUserCode()> _
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            MyBase.Dispose(disposing)
        End Sub

        'Requerido por el Diseñador de Windows Forms
        Private components As System.ComponentModel.IContainer

        'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
        'Se puede modificar usando el Diseñador de Windows Forms.  
        'No lo modifique con el editor de código.
        <System.Diagnostics.DebuggerStepThrough()> _
        Private Sub InitializeComponent()
            Me.LabelNombreVersion = New System.Windows.Forms.Label()
            Me.LabelCopyright = New System.Windows.Forms.Label()
            Me.LabelDescripcion = New System.Windows.Forms.Label()
            Me.OK_Button = New System.Windows.Forms.Button()
            Me.SuspendLayout()
            '
            'LabelNombreVersion
            '
            Me.LabelNombreVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.LabelNombreVersion.Location = New System.Drawing.Point(12, 9)
            Me.LabelNombreVersion.Name = "LabelNombreVersion"
            Me.LabelNombreVersion.Size = New System.Drawing.Size(317, 25)
            Me.LabelNombreVersion.TabIndex = 1
            Me.LabelNombreVersion.Text = "El nombre se pone por codigo"
            '
            'LabelCopyright
            '
            Me.LabelCopyright.Location = New System.Drawing.Point(12, 40)
            Me.LabelCopyright.Name = "LabelCopyright"
            Me.LabelCopyright.Size = New System.Drawing.Size(317, 20)
            Me.LabelCopyright.TabIndex = 2
            Me.LabelCopyright.Text = "Los derechos se ponen por codigo"
            '
            'LabelDescripcion
            '
            Me.LabelDescripcion.Location = New System.Drawing.Point(12, 66)
            Me.LabelDescripcion.Name = "LabelDescripcion"
            Me.LabelDescripcion.Size = New System.Drawing.Size(317, 32)
            Me.LabelDescripcion.TabIndex = 3
            Me.LabelDescripcion.Text = "La descripcion se pone por codigo"
            '
            'OK_Button
            '
            Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
            Me.OK_Button.Location = New System.Drawing.Point(126, 104)
            Me.OK_Button.Name = "OK_Button"
            Me.OK_Button.Size = New System.Drawing.Size(88, 23)
            Me.OK_Button.TabIndex = 0
            Me.OK_Button.Text = "Aceptar"
            '
            'AcercaDE2010
            '
            Me.AcceptButton = Me.OK_Button
            Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.BackColor = System.Drawing.SystemColors.Info
            Me.ClientSize = New System.Drawing.Size(341, 139)
            Me.Controls.Add(Me.OK_Button)
            Me.Controls.Add(Me.LabelDescripcion)
            Me.Controls.Add(Me.LabelCopyright)
            Me.Controls.Add(Me.LabelNombreVersion)
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.Name = "AcercaDE2010"
            Me.ShowInTaskbar = False
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
            Me.Text = "Acerca de"
            Me.ResumeLayout(False)

        End Sub
        Friend WithEvents LabelNombreVersion As System.Windows.Forms.Label
        Friend WithEvents LabelCopyright As System.Windows.Forms.Label
        Friend WithEvents LabelDescripcion As System.Windows.Forms.Label
        Friend WithEvents OK_Button As System.Windows.Forms.Button

    End Class

End Namespace
