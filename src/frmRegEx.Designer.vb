<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRegEx
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboCaractereIsole = New System.Windows.Forms.ComboBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.cboRaccourcis = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnValidationExpression = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.chkIndifferent = New System.Windows.Forms.RadioButton()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.chkComplet = New System.Windows.Forms.RadioButton()
        Me.chkFin = New System.Windows.Forms.RadioButton()
        Me.chkDebut = New System.Windows.Forms.RadioButton()
        Me.txtExpression = New System.Windows.Forms.RichTextBox()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtMin = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtMax = New System.Windows.Forms.TextBox()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.btnOR = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Button13 = New System.Windows.Forms.Button()
        Me.txtIntMax = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtIntMin = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.Button16 = New System.Windows.Forms.Button()
        Me.btnLemmeGrec = New System.Windows.Forms.Button()
        Me.Button17 = New System.Windows.Forms.Button()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Button18 = New System.Windows.Forms.Button()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Button19 = New System.Windows.Forms.Button()
        Me.btnAND = New System.Windows.Forms.Button()
        Me.btnNEAR = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 94)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(134, 17)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Caractères isolés"
        '
        'cboCaractereIsole
        '
        Me.cboCaractereIsole.FormattingEnabled = True
        Me.cboCaractereIsole.Items.AddRange(New Object() {"Tout caractère, joker [.]", "Un chiffre [[0-9]]", "Une minuscule [[a-z]]", "Une majuscule [[A-Z]]", "Une majuscule ou minuscule [[A-Za-z]]", "Un espace [\s]", "Tout sauf un espace [\S]", "Un chiffre [\d]", "Tout sauf un chiffre [\D]", "Tout sauf un caractère alphanumérique et tiret bas [\W]", "Echapper le caractère qui précède [\]"})
        Me.cboCaractereIsole.Location = New System.Drawing.Point(15, 126)
        Me.cboCaractereIsole.Name = "cboCaractereIsole"
        Me.cboCaractereIsole.Size = New System.Drawing.Size(326, 24)
        Me.cboCaractereIsole.TabIndex = 2
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(347, 124)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(26, 26)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "+"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(749, 126)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(26, 26)
        Me.Button2.TabIndex = 6
        Me.Button2.Text = "+"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'cboRaccourcis
        '
        Me.cboRaccourcis.FormattingEnabled = True
        Me.cboRaccourcis.Items.AddRange(New Object() {"Tout mot [\w+]", "Limite de mot [\b]", "... suite de mot quelconque [(?:\w+\b)]", "... suite de mots et espaces quelconques [([\w\s]+|[\w\s]?)]", "... et immédiatement après [\W+(?:\w+\W+){0,1}?]"})
        Me.cboRaccourcis.Location = New System.Drawing.Point(417, 126)
        Me.cboRaccourcis.Name = "cboRaccourcis"
        Me.cboRaccourcis.Size = New System.Drawing.Size(326, 24)
        Me.cboRaccourcis.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(411, 94)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(88, 17)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Raccourcis"
        '
        'btnValidationExpression
        '
        Me.btnValidationExpression.Location = New System.Drawing.Point(911, 528)
        Me.btnValidationExpression.Name = "btnValidationExpression"
        Me.btnValidationExpression.Size = New System.Drawing.Size(154, 28)
        Me.btnValidationExpression.TabIndex = 8
        Me.btnValidationExpression.Text = "Valider l'expression"
        Me.btnValidationExpression.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(17, 269)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(217, 28)
        Me.Button5.TabIndex = 9
        Me.Button5.Text = "Ouvrir un groupe (mot)"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(17, 249)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(95, 17)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Commandes"
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(17, 303)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(217, 28)
        Me.Button6.TabIndex = 11
        Me.Button6.Text = "Ouvrir un groupe (caractère)"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.chkIndifferent)
        Me.Panel1.Controls.Add(Me.Button3)
        Me.Panel1.Controls.Add(Me.chkComplet)
        Me.Panel1.Controls.Add(Me.chkFin)
        Me.Panel1.Controls.Add(Me.chkDebut)
        Me.Panel1.Location = New System.Drawing.Point(788, 382)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(277, 105)
        Me.Panel1.TabIndex = 12
        '
        'chkIndifferent
        '
        Me.chkIndifferent.AutoSize = True
        Me.chkIndifferent.Checked = True
        Me.chkIndifferent.Location = New System.Drawing.Point(14, 81)
        Me.chkIndifferent.Name = "chkIndifferent"
        Me.chkIndifferent.Size = New System.Drawing.Size(154, 21)
        Me.chkIndifferent.TabIndex = 22
        Me.chkIndifferent.TabStop = True
        Me.chkIndifferent.Text = "Position indifférente"
        Me.chkIndifferent.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(233, 74)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(41, 28)
        Me.Button3.TabIndex = 21
        Me.Button3.Text = "+"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'chkComplet
        '
        Me.chkComplet.AutoSize = True
        Me.chkComplet.Location = New System.Drawing.Point(14, 54)
        Me.chkComplet.Name = "chkComplet"
        Me.chkComplet.Size = New System.Drawing.Size(174, 21)
        Me.chkComplet.TabIndex = 20
        Me.chkComplet.Text = "Phrase complète [^...$]"
        Me.chkComplet.UseVisualStyleBackColor = True
        '
        'chkFin
        '
        Me.chkFin.AutoSize = True
        Me.chkFin.Location = New System.Drawing.Point(15, 30)
        Me.chkFin.Name = "chkFin"
        Me.chkFin.Size = New System.Drawing.Size(153, 21)
        Me.chkFin.TabIndex = 19
        Me.chkFin.Text = "En fin de phrase [$]"
        Me.chkFin.UseVisualStyleBackColor = True
        '
        'chkDebut
        '
        Me.chkDebut.AutoSize = True
        Me.chkDebut.Location = New System.Drawing.Point(14, 3)
        Me.chkDebut.Name = "chkDebut"
        Me.chkDebut.Size = New System.Drawing.Size(173, 21)
        Me.chkDebut.TabIndex = 18
        Me.chkDebut.Text = "En début de phrase [^]"
        Me.chkDebut.UseVisualStyleBackColor = True
        '
        'txtExpression
        '
        Me.txtExpression.Font = New System.Drawing.Font("Gentium", 13.8!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtExpression.ForeColor = System.Drawing.Color.MidnightBlue
        Me.txtExpression.Location = New System.Drawing.Point(3, -4)
        Me.txtExpression.Name = "txtExpression"
        Me.txtExpression.Size = New System.Drawing.Size(976, 67)
        Me.txtExpression.TabIndex = 0
        Me.txtExpression.Text = ""
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(414, 204)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(277, 28)
        Me.Button7.TabIndex = 14
        Me.Button7.Text = "0 ou 1 fois [?]"
        Me.Button7.UseVisualStyleBackColor = True
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(414, 238)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(277, 28)
        Me.Button8.TabIndex = 15
        Me.Button8.Text = "1 fois au moins, et plus [+]"
        Me.Button8.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(411, 184)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(245, 17)
        Me.Label4.TabIndex = 16
        Me.Label4.Text = "Trouver le groupe qui précède..."
        '
        'Button9
        '
        Me.Button9.Location = New System.Drawing.Point(414, 272)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(277, 28)
        Me.Button9.TabIndex = 17
        Me.Button9.Text = "0 fois, et plus [*]"
        Me.Button9.UseVisualStyleBackColor = True
        '
        'Button10
        '
        Me.Button10.Location = New System.Drawing.Point(17, 337)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(217, 28)
        Me.Button10.TabIndex = 18
        Me.Button10.Text = "Exclure ce qui suit [^]"
        Me.Button10.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(411, 315)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(65, 17)
        Me.Label5.TabIndex = 20
        Me.Label5.Text = "au moins"
        '
        'txtMin
        '
        Me.txtMin.Location = New System.Drawing.Point(483, 314)
        Me.txtMin.Name = "txtMin"
        Me.txtMin.Size = New System.Drawing.Size(27, 22)
        Me.txtMin.TabIndex = 21
        Me.txtMin.Text = "0"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(516, 314)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(100, 17)
        Me.Label6.TabIndex = 23
        Me.Label6.Text = "fois, et au plus"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(656, 315)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(30, 17)
        Me.Label7.TabIndex = 24
        Me.Label7.Text = "fois"
        '
        'txtMax
        '
        Me.txtMax.Location = New System.Drawing.Point(620, 314)
        Me.txtMax.Name = "txtMax"
        Me.txtMax.Size = New System.Drawing.Size(27, 22)
        Me.txtMax.TabIndex = 25
        Me.txtMax.Text = "0"
        '
        'Button12
        '
        Me.Button12.Location = New System.Drawing.Point(703, 310)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(26, 26)
        Me.Button12.TabIndex = 26
        Me.Button12.Text = "+"
        Me.Button12.UseVisualStyleBackColor = True
        '
        'btnOR
        '
        Me.btnOR.Location = New System.Drawing.Point(177, 206)
        Me.btnOR.Name = "btnOR"
        Me.btnOR.Size = New System.Drawing.Size(75, 26)
        Me.btnOR.TabIndex = 28
        Me.btnOR.Text = "OR"
        Me.btnOR.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(414, 355)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(239, 17)
        Me.Label9.TabIndex = 29
        Me.Label9.Text = "WITHIN : Ajouter un intervalle..."
        '
        'Button13
        '
        Me.Button13.Location = New System.Drawing.Point(659, 402)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(26, 26)
        Me.Button13.TabIndex = 35
        Me.Button13.Text = "+"
        Me.Button13.UseVisualStyleBackColor = True
        '
        'txtIntMax
        '
        Me.txtIntMax.Location = New System.Drawing.Point(582, 407)
        Me.txtIntMax.Name = "txtIntMax"
        Me.txtIntMax.Size = New System.Drawing.Size(27, 22)
        Me.txtIntMax.TabIndex = 34
        Me.txtIntMax.Text = "0"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(477, 407)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(96, 17)
        Me.Label10.TabIndex = 33
        Me.Label10.Text = "mot et jusqu'à"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(414, 407)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(24, 17)
        Me.Label11.TabIndex = 32
        Me.Label11.Text = "de"
        '
        'txtIntMin
        '
        Me.txtIntMin.Location = New System.Drawing.Point(444, 407)
        Me.txtIntMin.Name = "txtIntMin"
        Me.txtIntMin.Size = New System.Drawing.Size(27, 22)
        Me.txtIntMin.TabIndex = 31
        Me.txtIntMin.Text = "0"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(414, 382)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(272, 17)
        Me.Label12.TabIndex = 30
        Me.Label12.Text = "faire suivre le mot ou groupe qui précède "
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(615, 407)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(31, 17)
        Me.Label13.TabIndex = 36
        Me.Label13.Text = "mot"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(785, 184)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(84, 17)
        Me.Label14.TabIndex = 37
        Me.Label14.Text = "Conditions"
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(788, 204)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(277, 28)
        Me.Button4.TabIndex = 38
        Me.Button4.Text = "... si SUIVI de..."
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button14
        '
        Me.Button14.Location = New System.Drawing.Point(788, 327)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(277, 28)
        Me.Button14.TabIndex = 39
        Me.Button14.Text = "... si NON PRECÉDÉ de..."
        Me.Button14.UseVisualStyleBackColor = True
        '
        'Button15
        '
        Me.Button15.Location = New System.Drawing.Point(788, 238)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(277, 28)
        Me.Button15.TabIndex = 40
        Me.Button15.Text = "... si NON SUIVI de..."
        Me.Button15.UseVisualStyleBackColor = True
        '
        'Button16
        '
        Me.Button16.Location = New System.Drawing.Point(788, 293)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(277, 28)
        Me.Button16.TabIndex = 41
        Me.Button16.Text = "... si PRECÉDÉ de..."
        Me.Button16.UseVisualStyleBackColor = True
        '
        'btnLemmeGrec
        '
        Me.btnLemmeGrec.Location = New System.Drawing.Point(15, 426)
        Me.btnLemmeGrec.Name = "btnLemmeGrec"
        Me.btnLemmeGrec.Size = New System.Drawing.Size(169, 58)
        Me.btnLemmeGrec.TabIndex = 42
        Me.btnLemmeGrec.Text = "Ajouter Lemme avec morphologie"
        Me.btnLemmeGrec.UseVisualStyleBackColor = True
        Me.btnLemmeGrec.Visible = False
        '
        'Button17
        '
        Me.Button17.Location = New System.Drawing.Point(659, 479)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(26, 26)
        Me.Button17.TabIndex = 43
        Me.Button17.Text = "+"
        Me.Button17.UseVisualStyleBackColor = True
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(410, 484)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(222, 17)
        Me.Label16.TabIndex = 45
        Me.Label16.Text = "» A un mot d'intervalle (WITHIN 1)"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(410, 516)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(243, 17)
        Me.Label17.TabIndex = 47
        Me.Label17.Text = "» A deux mots d'intervalle (WITHIN 2)"
        '
        'Button18
        '
        Me.Button18.Location = New System.Drawing.Point(659, 511)
        Me.Button18.Name = "Button18"
        Me.Button18.Size = New System.Drawing.Size(26, 26)
        Me.Button18.TabIndex = 46
        Me.Button18.Text = "+"
        Me.Button18.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(410, 456)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(229, 17)
        Me.Label15.TabIndex = 49
        Me.Label15.Text = "» immédiatement après (WITHIN 0)"
        '
        'Button19
        '
        Me.Button19.Location = New System.Drawing.Point(659, 451)
        Me.Button19.Name = "Button19"
        Me.Button19.Size = New System.Drawing.Size(26, 26)
        Me.Button19.TabIndex = 48
        Me.Button19.Text = "+"
        Me.Button19.UseVisualStyleBackColor = True
        '
        'btnAND
        '
        Me.btnAND.Location = New System.Drawing.Point(15, 206)
        Me.btnAND.Name = "btnAND"
        Me.btnAND.Size = New System.Drawing.Size(75, 26)
        Me.btnAND.TabIndex = 50
        Me.btnAND.Text = "AND"
        Me.btnAND.UseVisualStyleBackColor = True
        '
        'btnNEAR
        '
        Me.btnNEAR.Location = New System.Drawing.Point(96, 206)
        Me.btnNEAR.Name = "btnNEAR"
        Me.btnNEAR.Size = New System.Drawing.Size(75, 26)
        Me.btnNEAR.TabIndex = 51
        Me.btnNEAR.Text = "NEAR"
        Me.btnNEAR.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(17, 184)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(90, 17)
        Me.Label8.TabIndex = 52
        Me.Label8.Text = "Opérateurs"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(14, 402)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(204, 17)
        Me.Label18.TabIndex = 53
        Me.Label18.Text = "Versions avec morphologie"
        Me.Label18.Visible = False
        '
        'frmRegEx
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1084, 569)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.btnNEAR)
        Me.Controls.Add(Me.btnAND)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Button19)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Button18)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Button17)
        Me.Controls.Add(Me.btnLemmeGrec)
        Me.Controls.Add(Me.Button16)
        Me.Controls.Add(Me.Button15)
        Me.Controls.Add(Me.Button14)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Button13)
        Me.Controls.Add(Me.txtIntMax)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.txtIntMin)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.btnOR)
        Me.Controls.Add(Me.Button12)
        Me.Controls.Add(Me.txtMax)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtMin)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Button10)
        Me.Controls.Add(Me.Button9)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Button8)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.txtExpression)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.btnValidationExpression)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.cboRaccourcis)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.cboCaractereIsole)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRegEx"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Formuler une expression régulière..."
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboCaractereIsole As System.Windows.Forms.ComboBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents cboRaccourcis As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnValidationExpression As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents chkComplet As System.Windows.Forms.RadioButton
    Friend WithEvents chkFin As System.Windows.Forms.RadioButton
    Friend WithEvents chkDebut As System.Windows.Forms.RadioButton
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents txtExpression As System.Windows.Forms.RichTextBox
    Friend WithEvents chkIndifferent As System.Windows.Forms.RadioButton
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtMin As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtMax As System.Windows.Forms.TextBox
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents btnOR As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Button13 As System.Windows.Forms.Button
    Friend WithEvents txtIntMax As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtIntMin As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button14 As System.Windows.Forms.Button
    Friend WithEvents Button15 As System.Windows.Forms.Button
    Friend WithEvents Button16 As System.Windows.Forms.Button
    Friend WithEvents btnLemmeGrec As System.Windows.Forms.Button
    Friend WithEvents Button17 As System.Windows.Forms.Button
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Button18 As System.Windows.Forms.Button
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Button19 As System.Windows.Forms.Button
    Friend WithEvents btnAND As System.Windows.Forms.Button
    Friend WithEvents btnNEAR As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
End Class
