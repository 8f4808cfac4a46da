<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GenExo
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GenExo))
        Me.Button1 = New System.Windows.Forms.Button()
        Me.bouton_enonce = New System.Windows.Forms.Button()
        Me.bouton_correction = New System.Windows.Forms.Button()
        Me.bouton_checkbox = New System.Windows.Forms.Button()
        Me.bouton_mathquill = New System.Windows.Forms.Button()
        Me.bouton_jscript = New System.Windows.Forms.Button()
        Me.bouton_selectbox = New System.Windows.Forms.Button()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.generer = New System.Windows.Forms.Button()
        Me.RichTextBox2 = New System.Windows.Forms.RichTextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.browse = New System.Windows.Forms.Button()
        Me.charger = New System.Windows.Forms.Button()
        Me.Sauvegarder = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.Button1.Location = New System.Drawing.Point(12, 78)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(111, 30)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Groupe"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'bouton_enonce
        '
        Me.bouton_enonce.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.bouton_enonce.Location = New System.Drawing.Point(241, 78)
        Me.bouton_enonce.Name = "bouton_enonce"
        Me.bouton_enonce.Size = New System.Drawing.Size(111, 30)
        Me.bouton_enonce.TabIndex = 1
        Me.bouton_enonce.Text = "Enoncé"
        Me.bouton_enonce.UseVisualStyleBackColor = False
        '
        'bouton_correction
        '
        Me.bouton_correction.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.bouton_correction.Location = New System.Drawing.Point(358, 78)
        Me.bouton_correction.Name = "bouton_correction"
        Me.bouton_correction.Size = New System.Drawing.Size(111, 30)
        Me.bouton_correction.TabIndex = 2
        Me.bouton_correction.Text = "Correction"
        Me.bouton_correction.UseVisualStyleBackColor = False
        '
        'bouton_checkbox
        '
        Me.bouton_checkbox.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.bouton_checkbox.Location = New System.Drawing.Point(358, 114)
        Me.bouton_checkbox.Name = "bouton_checkbox"
        Me.bouton_checkbox.Size = New System.Drawing.Size(111, 30)
        Me.bouton_checkbox.TabIndex = 3
        Me.bouton_checkbox.Text = "CheckBox"
        Me.bouton_checkbox.UseVisualStyleBackColor = False
        '
        'bouton_mathquill
        '
        Me.bouton_mathquill.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.bouton_mathquill.Location = New System.Drawing.Point(241, 114)
        Me.bouton_mathquill.Name = "bouton_mathquill"
        Me.bouton_mathquill.Size = New System.Drawing.Size(111, 30)
        Me.bouton_mathquill.TabIndex = 4
        Me.bouton_mathquill.Text = "MathQuill"
        Me.bouton_mathquill.UseVisualStyleBackColor = False
        '
        'bouton_jscript
        '
        Me.bouton_jscript.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.bouton_jscript.Location = New System.Drawing.Point(475, 114)
        Me.bouton_jscript.Name = "bouton_jscript"
        Me.bouton_jscript.Size = New System.Drawing.Size(111, 30)
        Me.bouton_jscript.TabIndex = 5
        Me.bouton_jscript.Text = "JsScript"
        Me.bouton_jscript.UseVisualStyleBackColor = False
        '
        'bouton_selectbox
        '
        Me.bouton_selectbox.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.bouton_selectbox.Location = New System.Drawing.Point(475, 78)
        Me.bouton_selectbox.Name = "bouton_selectbox"
        Me.bouton_selectbox.Size = New System.Drawing.Size(111, 30)
        Me.bouton_selectbox.TabIndex = 6
        Me.bouton_selectbox.Text = "SelectBox"
        Me.bouton_selectbox.UseVisualStyleBackColor = False
        '
        'TreeView1
        '
        Me.TreeView1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.TreeView1.Location = New System.Drawing.Point(847, 31)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.Size = New System.Drawing.Size(242, 132)
        Me.TreeView1.TabIndex = 7
        '
        'RichTextBox1
        '
        Me.RichTextBox1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.RichTextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox1.Location = New System.Drawing.Point(4, 169)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(1086, 445)
        Me.RichTextBox1.TabIndex = 8
        Me.RichTextBox1.Text = ""
        '
        'generer
        '
        Me.generer.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.generer.Location = New System.Drawing.Point(709, 74)
        Me.generer.Name = "generer"
        Me.generer.Size = New System.Drawing.Size(102, 70)
        Me.generer.TabIndex = 9
        Me.generer.Text = "Générer l'HTML"
        Me.generer.UseVisualStyleBackColor = False
        '
        'RichTextBox2
        '
        Me.RichTextBox2.BackColor = System.Drawing.SystemColors.ControlLight
        Me.RichTextBox2.Location = New System.Drawing.Point(64, 16)
        Me.RichTextBox2.Name = "RichTextBox2"
        Me.RichTextBox2.Size = New System.Drawing.Size(275, 25)
        Me.RichTextBox2.TabIndex = 10
        Me.RichTextBox2.Text = ""
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(7, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(51, 25)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Titre"
        '
        'FolderBrowserDialog1
        '
        Me.FolderBrowserDialog1.SelectedPath = "C:\Documents and Settings\All Users\Documents\Genexo"
        '
        'browse
        '
        Me.browse.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.browse.Location = New System.Drawing.Point(18, 21)
        Me.browse.Name = "browse"
        Me.browse.Size = New System.Drawing.Size(111, 27)
        Me.browse.TabIndex = 12
        Me.browse.Text = "Répertoire"
        Me.browse.UseVisualStyleBackColor = False
        '
        'charger
        '
        Me.charger.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.charger.Location = New System.Drawing.Point(135, 21)
        Me.charger.Name = "charger"
        Me.charger.Size = New System.Drawing.Size(111, 27)
        Me.charger.TabIndex = 13
        Me.charger.Text = "Charger"
        Me.charger.UseVisualStyleBackColor = False
        '
        'Sauvegarder
        '
        Me.Sauvegarder.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Sauvegarder.Location = New System.Drawing.Point(252, 21)
        Me.Sauvegarder.Name = "Sauvegarder"
        Me.Sauvegarder.Size = New System.Drawing.Size(111, 27)
        Me.Sauvegarder.TabIndex = 14
        Me.Sauvegarder.Text = "Sauvegarder"
        Me.Sauvegarder.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Sauvegarder)
        Me.GroupBox1.Controls.Add(Me.charger)
        Me.GroupBox1.Controls.Add(Me.browse)
        Me.GroupBox1.Location = New System.Drawing.Point(443, 9)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(368, 59)
        Me.GroupBox1.TabIndex = 15
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Fichier"
        '
        'GenExo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.ClientSize = New System.Drawing.Size(1101, 644)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.RichTextBox2)
        Me.Controls.Add(Me.generer)
        Me.Controls.Add(Me.RichTextBox1)
        Me.Controls.Add(Me.TreeView1)
        Me.Controls.Add(Me.bouton_selectbox)
        Me.Controls.Add(Me.bouton_jscript)
        Me.Controls.Add(Me.bouton_mathquill)
        Me.Controls.Add(Me.bouton_checkbox)
        Me.Controls.Add(Me.bouton_correction)
        Me.Controls.Add(Me.bouton_enonce)
        Me.Controls.Add(Me.Button1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "GenExo"
        Me.Text = "GenExo"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button1 As Button
    Friend WithEvents bouton_enonce As Button
    Friend WithEvents bouton_correction As Button
    Friend WithEvents bouton_checkbox As Button
    Friend WithEvents bouton_mathquill As Button
    Friend WithEvents bouton_jscript As Button
    Friend WithEvents bouton_selectbox As Button
    Friend WithEvents TreeView1 As TreeView
    Friend WithEvents RichTextBox1 As RichTextBox
    Friend WithEvents generer As Button
    Friend WithEvents RichTextBox2 As RichTextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents FolderBrowserDialog1 As FolderBrowserDialog
    Friend WithEvents browse As Button
    Friend WithEvents charger As Button
    Friend WithEvents Sauvegarder As Button
    Friend WithEvents GroupBox1 As GroupBox
End Class
