<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form2
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnmais = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.btnpasta = New System.Windows.Forms.Button
        Me.txtcnpj = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.pxmlcanc = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.pxml = New System.Windows.Forms.TextBox
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.FBD2 = New System.Windows.Forms.FolderBrowserDialog
        Me.btngravar = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'btnmais
        '
        Me.btnmais.Location = New System.Drawing.Point(284, 145)
        Me.btnmais.Name = "btnmais"
        Me.btnmais.Size = New System.Drawing.Size(85, 22)
        Me.btnmais.TabIndex = 34
        Me.btnmais.Text = "Inserir"
        Me.btnmais.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(117, 94)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(37, 23)
        Me.Button1.TabIndex = 33
        Me.Button1.Text = "- - -"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'btnpasta
        '
        Me.btnpasta.Location = New System.Drawing.Point(58, 45)
        Me.btnpasta.Name = "btnpasta"
        Me.btnpasta.Size = New System.Drawing.Size(37, 23)
        Me.btnpasta.TabIndex = 32
        Me.btnpasta.Text = "- - -"
        Me.btnpasta.UseVisualStyleBackColor = True
        '
        'txtcnpj
        '
        Me.txtcnpj.Location = New System.Drawing.Point(117, 20)
        Me.txtcnpj.MaxLength = 14
        Me.txtcnpj.Name = "txtcnpj"
        Me.txtcnpj.Size = New System.Drawing.Size(137, 20)
        Me.txtcnpj.TabIndex = 31
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(166, 4)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(37, 13)
        Me.Label7.TabIndex = 30
        Me.Label7.Text = "CNPJ:"
        '
        'pxmlcanc
        '
        Me.pxmlcanc.Location = New System.Drawing.Point(3, 119)
        Me.pxmlcanc.Name = "pxmlcanc"
        Me.pxmlcanc.Size = New System.Drawing.Size(366, 20)
        Me.pxmlcanc.TabIndex = 29
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(1, 97)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(116, 13)
        Me.Label6.TabIndex = 28
        Me.Label6.Text = "Pasta XML Cancelado:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(3, 48)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(57, 13)
        Me.Label5.TabIndex = 26
        Me.Label5.Text = "Pasta Xml:"
        '
        'pxml
        '
        Me.pxml.Location = New System.Drawing.Point(4, 72)
        Me.pxml.Name = "pxml"
        Me.pxml.Size = New System.Drawing.Size(365, 20)
        Me.pxml.TabIndex = 27
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(4, 173)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(361, 199)
        Me.ListBox1.TabIndex = 35
        '
        'btngravar
        '
        Me.btngravar.Location = New System.Drawing.Point(10, 4)
        Me.btngravar.Name = "btngravar"
        Me.btngravar.Size = New System.Drawing.Size(85, 22)
        Me.btngravar.TabIndex = 36
        Me.btngravar.Text = "gravar"
        Me.btngravar.UseVisualStyleBackColor = True
        '
        'Form2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(377, 372)
        Me.Controls.Add(Me.btngravar)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.btnmais)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.btnpasta)
        Me.Controls.Add(Me.txtcnpj)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.pxmlcanc)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.pxml)
        Me.Name = "Form2"
        Me.Text = "Cadastrar Empresas"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnmais As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents btnpasta As System.Windows.Forms.Button
    Friend WithEvents txtcnpj As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents pxmlcanc As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents pxml As System.Windows.Forms.TextBox
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents FBD2 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents btngravar As System.Windows.Forms.Button
End Class
