<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormMain
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMain))
        Me.TextBoxResultado = New System.Windows.Forms.TextBox
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.ButtonCancelar = New System.Windows.Forms.Button
        Me.ButtonTerminar = New System.Windows.Forms.Button
        Me.ButtonComparar = New System.Windows.Forms.Button
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.ArchivoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TerminarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HerraToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.BorrarFormToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CompararToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.AyudaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ContenidoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.SoporteTécnicoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.InfromarDeUnBUGOMejoraToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator
        Me.AcercaDeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ButtonMostrarInforme = New System.Windows.Forms.Button
        Me.UcProgressBarMultihilos1 = New ComparadorArchivos.UCProgressBarMultihilos
        Me.UcStatusStrip1 = New ComparadorArchivos.UCStatusStrip
        Me.UcEscogeNombreFicheroDos = New ComparadorArchivos.UCEscogeNombreFichero
        Me.UcEscogeNombreFicheroUno = New ComparadorArchivos.UCEscogeNombreFichero
        Me.TableLayoutPanel1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TextBoxResultado
        '
        Me.TextBoxResultado.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxResultado.Location = New System.Drawing.Point(12, 133)
        Me.TextBoxResultado.Name = "TextBoxResultado"
        Me.TextBoxResultado.ReadOnly = True
        Me.TextBoxResultado.Size = New System.Drawing.Size(352, 20)
        Me.TextBoxResultado.TabIndex = 3
        Me.TextBoxResultado.Text = "A la espera"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.Controls.Add(Me.ButtonCancelar, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.ButtonTerminar, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.ButtonComparar, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(179, 158)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(243, 29)
        Me.TableLayoutPanel1.TabIndex = 4
        '
        'ButtonCancelar
        '
        Me.ButtonCancelar.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ButtonCancelar.Enabled = False
        Me.ButtonCancelar.Location = New System.Drawing.Point(7, 3)
        Me.ButtonCancelar.Name = "ButtonCancelar"
        Me.ButtonCancelar.Size = New System.Drawing.Size(67, 23)
        Me.ButtonCancelar.TabIndex = 2
        Me.ButtonCancelar.Text = "Cancelar"
        '
        'ButtonTerminar
        '
        Me.ButtonTerminar.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ButtonTerminar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonTerminar.Location = New System.Drawing.Point(169, 3)
        Me.ButtonTerminar.Name = "ButtonTerminar"
        Me.ButtonTerminar.Size = New System.Drawing.Size(67, 23)
        Me.ButtonTerminar.TabIndex = 1
        Me.ButtonTerminar.Text = "Terminar"
        '
        'ButtonComparar
        '
        Me.ButtonComparar.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ButtonComparar.Location = New System.Drawing.Point(88, 3)
        Me.ButtonComparar.Name = "ButtonComparar"
        Me.ButtonComparar.Size = New System.Drawing.Size(67, 23)
        Me.ButtonComparar.TabIndex = 0
        Me.ButtonComparar.Text = "Comparar"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.Color.CadetBlue
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ArchivoToolStripMenuItem, Me.HerraToolStripMenuItem, Me.AyudaToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(434, 24)
        Me.MenuStrip1.TabIndex = 6
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ArchivoToolStripMenuItem
        '
        Me.ArchivoToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TerminarToolStripMenuItem})
        Me.ArchivoToolStripMenuItem.Name = "ArchivoToolStripMenuItem"
        Me.ArchivoToolStripMenuItem.Size = New System.Drawing.Size(60, 20)
        Me.ArchivoToolStripMenuItem.Text = "Archivo"
        '
        'TerminarToolStripMenuItem
        '
        Me.TerminarToolStripMenuItem.Name = "TerminarToolStripMenuItem"
        Me.TerminarToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.TerminarToolStripMenuItem.Text = "Terminar"
        '
        'HerraToolStripMenuItem
        '
        Me.HerraToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BorrarFormToolStripMenuItem, Me.CompararToolStripMenuItem1})
        Me.HerraToolStripMenuItem.Name = "HerraToolStripMenuItem"
        Me.HerraToolStripMenuItem.Size = New System.Drawing.Size(69, 20)
        Me.HerraToolStripMenuItem.Text = "Opciones"
        '
        'BorrarFormToolStripMenuItem
        '
        Me.BorrarFormToolStripMenuItem.Name = "BorrarFormToolStripMenuItem"
        Me.BorrarFormToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.BorrarFormToolStripMenuItem.Text = "Borrar Form"
        '
        'CompararToolStripMenuItem1
        '
        Me.CompararToolStripMenuItem1.Name = "CompararToolStripMenuItem1"
        Me.CompararToolStripMenuItem1.Size = New System.Drawing.Size(152, 22)
        Me.CompararToolStripMenuItem1.Text = "Comparar"
        '
        'AyudaToolStripMenuItem
        '
        Me.AyudaToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContenidoToolStripMenuItem, Me.ToolStripMenuItem1, Me.SoporteTécnicoToolStripMenuItem, Me.InfromarDeUnBUGOMejoraToolStripMenuItem, Me.ToolStripMenuItem2, Me.AcercaDeToolStripMenuItem})
        Me.AyudaToolStripMenuItem.Name = "AyudaToolStripMenuItem"
        Me.AyudaToolStripMenuItem.Size = New System.Drawing.Size(53, 20)
        Me.AyudaToolStripMenuItem.Text = "Ayuda"
        '
        'ContenidoToolStripMenuItem
        '
        Me.ContenidoToolStripMenuItem.Name = "ContenidoToolStripMenuItem"
        Me.ContenidoToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.ContenidoToolStripMenuItem.Text = "Contenidos"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(174, 6)
        '
        'SoporteTécnicoToolStripMenuItem
        '
        Me.SoporteTécnicoToolStripMenuItem.Name = "SoporteTécnicoToolStripMenuItem"
        Me.SoporteTécnicoToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.SoporteTécnicoToolStripMenuItem.Text = "Soporte Técnico"
        '
        'InfromarDeUnBUGOMejoraToolStripMenuItem
        '
        Me.InfromarDeUnBUGOMejoraToolStripMenuItem.Name = "InfromarDeUnBUGOMejoraToolStripMenuItem"
        Me.InfromarDeUnBUGOMejoraToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.InfromarDeUnBUGOMejoraToolStripMenuItem.Text = "Informar de un Bug"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(174, 6)
        '
        'AcercaDeToolStripMenuItem
        '
        Me.AcercaDeToolStripMenuItem.Name = "AcercaDeToolStripMenuItem"
        Me.AcercaDeToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.AcercaDeToolStripMenuItem.Text = "Acerca De"
        '
        'ButtonMostrarInforme
        '
        Me.ButtonMostrarInforme.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonMostrarInforme.BackColor = System.Drawing.Color.White
        Me.ButtonMostrarInforme.Image = CType(resources.GetObject("ButtonMostrarInforme.Image"), System.Drawing.Image)
        Me.ButtonMostrarInforme.Location = New System.Drawing.Point(370, 133)
        Me.ButtonMostrarInforme.Name = "ButtonMostrarInforme"
        Me.ButtonMostrarInforme.Size = New System.Drawing.Size(45, 23)
        Me.ButtonMostrarInforme.TabIndex = 8
        Me.ButtonMostrarInforme.UseVisualStyleBackColor = False
        '
        'UcProgressBarMultihilos1
        '
        Me.UcProgressBarMultihilos1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UcProgressBarMultihilos1.Location = New System.Drawing.Point(13, 114)
        Me.UcProgressBarMultihilos1.Name = "UcProgressBarMultihilos1"
        Me.UcProgressBarMultihilos1.Size = New System.Drawing.Size(351, 13)
        Me.UcProgressBarMultihilos1.TabIndex = 7
        '
        'UcStatusStrip1
        '
        Me.UcStatusStrip1.Location = New System.Drawing.Point(0, 189)
        Me.UcStatusStrip1.Name = "UcStatusStrip1"
        Me.UcStatusStrip1.Size = New System.Drawing.Size(434, 22)
        Me.UcStatusStrip1.TabIndex = 5
        Me.UcStatusStrip1.Text = "UcStatusStrip1"
        Me.UcStatusStrip1.ZAñoPartida = 2012
        '
        'UcEscogeNombreFicheroDos
        '
        Me.UcEscogeNombreFicheroDos.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UcEscogeNombreFicheroDos.Location = New System.Drawing.Point(12, 75)
        Me.UcEscogeNombreFicheroDos.Name = "UcEscogeNombreFicheroDos"
        Me.UcEscogeNombreFicheroDos.Size = New System.Drawing.Size(410, 33)
        Me.UcEscogeNombreFicheroDos.TabIndex = 1
        Me.UcEscogeNombreFicheroDos.ZAvisarConSonidos = False
        Me.UcEscogeNombreFicheroDos.ZLabelTituloAutoSize = False
        Me.UcEscogeNombreFicheroDos.ZLabelTituloBackColor = System.Drawing.SystemColors.Control
        Me.UcEscogeNombreFicheroDos.ZLabelTituloForeColor = System.Drawing.SystemColors.ControlText
        Me.UcEscogeNombreFicheroDos.ZText = ""
        Me.UcEscogeNombreFicheroDos.ZTextBoxBackColor = System.Drawing.SystemColors.Window
        Me.UcEscogeNombreFicheroDos.ZTextBoxMaxLength = 32767
        Me.UcEscogeNombreFicheroDos.ZTextBoxReadOnly = False
        Me.UcEscogeNombreFicheroDos.ZValoresVaciosPermitidos = True
        '
        'UcEscogeNombreFicheroUno
        '
        Me.UcEscogeNombreFicheroUno.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UcEscogeNombreFicheroUno.Location = New System.Drawing.Point(12, 36)
        Me.UcEscogeNombreFicheroUno.Name = "UcEscogeNombreFicheroUno"
        Me.UcEscogeNombreFicheroUno.Size = New System.Drawing.Size(410, 33)
        Me.UcEscogeNombreFicheroUno.TabIndex = 0
        Me.UcEscogeNombreFicheroUno.ZAvisarConSonidos = False
        Me.UcEscogeNombreFicheroUno.ZLabelTituloAutoSize = False
        Me.UcEscogeNombreFicheroUno.ZLabelTituloBackColor = System.Drawing.SystemColors.Control
        Me.UcEscogeNombreFicheroUno.ZLabelTituloForeColor = System.Drawing.SystemColors.ControlText
        Me.UcEscogeNombreFicheroUno.ZText = ""
        Me.UcEscogeNombreFicheroUno.ZTextBoxBackColor = System.Drawing.SystemColors.Window
        Me.UcEscogeNombreFicheroUno.ZTextBoxMaxLength = 32767
        Me.UcEscogeNombreFicheroUno.ZTextBoxReadOnly = False
        Me.UcEscogeNombreFicheroUno.ZValoresVaciosPermitidos = True
        '
        'FormMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Honeydew
        Me.ClientSize = New System.Drawing.Size(434, 211)
        Me.Controls.Add(Me.ButtonMostrarInforme)
        Me.Controls.Add(Me.UcProgressBarMultihilos1)
        Me.Controls.Add(Me.UcStatusStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.TextBoxResultado)
        Me.Controls.Add(Me.UcEscogeNombreFicheroDos)
        Me.Controls.Add(Me.UcEscogeNombreFicheroUno)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(2450, 250)
        Me.MinimumSize = New System.Drawing.Size(450, 250)
        Me.Name = "FormMain"
        Me.Text = "Comparador de archivos"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents UcEscogeNombreFicheroUno As UCEscogeNombreFichero
    Friend WithEvents UcEscogeNombreFicheroDos As UCEscogeNombreFichero
    Friend WithEvents TextBoxResultado As System.Windows.Forms.TextBox
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ButtonComparar As System.Windows.Forms.Button
    Friend WithEvents ButtonTerminar As System.Windows.Forms.Button
    Friend WithEvents UcStatusStrip1 As UCStatusStrip
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ArchivoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TerminarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HerraToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BorrarFormToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CompararToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AyudaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UcProgressBarMultihilos1 As UCProgressBarMultihilos
    Friend WithEvents ButtonCancelar As System.Windows.Forms.Button
    Friend WithEvents AcercaDeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContenidoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents InfromarDeUnBUGOMejoraToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SoporteTécnicoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ButtonMostrarInforme As System.Windows.Forms.Button

End Class
