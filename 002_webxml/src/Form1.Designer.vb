<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker
        Me.Timerweb = New System.Windows.Forms.Timer(Me.components)
        Me.btn_ocultar = New System.Windows.Forms.Button
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.txtpasta = New System.Windows.Forms.TextBox
        Me.txtsenha = New System.Windows.Forms.TextBox
        Me.txtlogin = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.gravar = New System.Windows.Forms.Button
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.pxml = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.pxmlcanc = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtcnpj = New System.Windows.Forms.TextBox
        Me.FBD1 = New System.Windows.Forms.FolderBrowserDialog
        Me.btnpasta = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.btnmais = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'BackgroundWorker1
        '
        '
        'Timerweb
        '
        Me.Timerweb.Enabled = True
        Me.Timerweb.Interval = 10000
        '
        'btn_ocultar
        '
        Me.btn_ocultar.Location = New System.Drawing.Point(545, 1)
        Me.btn_ocultar.Name = "btn_ocultar"
        Me.btn_ocultar.Size = New System.Drawing.Size(75, 28)
        Me.btn_ocultar.TabIndex = 4
        Me.btn_ocultar.Text = "Ocultar"
        Me.btn_ocultar.UseVisualStyleBackColor = True
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.Icon = CType(resources.GetObject("NotifyIcon1.Icon"), System.Drawing.Icon)
        Me.NotifyIcon1.Text = "SoftWeb"
        Me.NotifyIcon1.Visible = True
        '
        'txtpasta
        '
        Me.txtpasta.Location = New System.Drawing.Point(65, 198)
        Me.txtpasta.Name = "txtpasta"
        Me.txtpasta.Size = New System.Drawing.Size(137, 20)
        Me.txtpasta.TabIndex = 13
        Me.txtpasta.Visible = False
        '
        'txtsenha
        '
        Me.txtsenha.Location = New System.Drawing.Point(170, 172)
        Me.txtsenha.Name = "txtsenha"
        Me.txtsenha.Size = New System.Drawing.Size(137, 20)
        Me.txtsenha.TabIndex = 12
        Me.txtsenha.UseSystemPasswordChar = True
        Me.txtsenha.Visible = False
        '
        'txtlogin
        '
        Me.txtlogin.Location = New System.Drawing.Point(77, 198)
        Me.txtlogin.Name = "txtlogin"
        Me.txtlogin.Size = New System.Drawing.Size(137, 20)
        Me.txtlogin.TabIndex = 11
        Me.txtlogin.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(33, 172)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(63, 13)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Pasta Web:"
        Me.Label3.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(36, 185)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 13)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Senha:"
        Me.Label2.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(62, 198)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(36, 13)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Login:"
        Me.Label1.Visible = False
        '
        'gravar
        '
        Me.gravar.Location = New System.Drawing.Point(24, -1)
        Me.gravar.Name = "gravar"
        Me.gravar.Size = New System.Drawing.Size(56, 23)
        Me.gravar.TabIndex = 14
        Me.gravar.Text = "Gravar"
        Me.gravar.UseVisualStyleBackColor = True
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(2, 122)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(618, 173)
        Me.ListBox1.TabIndex = 15
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(-1, 105)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(97, 13)
        Me.Label4.TabIndex = 16
        Me.Label4.Text = "Arquivos enviados:"
        '
        'pxml
        '
        Me.pxml.Location = New System.Drawing.Point(64, 49)
        Me.pxml.Name = "pxml"
        Me.pxml.Size = New System.Drawing.Size(513, 20)
        Me.pxml.TabIndex = 18
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(1, 52)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(57, 13)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "Pasta Xml:"
        '
        'pxmlcanc
        '
        Me.pxmlcanc.Location = New System.Drawing.Point(65, 78)
        Me.pxmlcanc.Name = "pxmlcanc"
        Me.pxmlcanc.Size = New System.Drawing.Size(511, 20)
        Me.pxmlcanc.TabIndex = 20
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(1, 81)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(61, 13)
        Me.Label6.TabIndex = 19
        Me.Label6.Text = "Cancelado:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(274, 9)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(37, 13)
        Me.Label7.TabIndex = 21
        Me.Label7.Text = "CNPJ:"
        '
        'txtcnpj
        '
        Me.txtcnpj.Location = New System.Drawing.Point(231, 25)
        Me.txtcnpj.MaxLength = 14
        Me.txtcnpj.Name = "txtcnpj"
        Me.txtcnpj.Size = New System.Drawing.Size(137, 20)
        Me.txtcnpj.TabIndex = 22
        '
        'btnpasta
        '
        Me.btnpasta.Location = New System.Drawing.Point(583, 48)
        Me.btnpasta.Name = "btnpasta"
        Me.btnpasta.Size = New System.Drawing.Size(37, 23)
        Me.btnpasta.TabIndex = 23
        Me.btnpasta.Text = "- - -"
        Me.btnpasta.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(583, 77)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(37, 23)
        Me.Button1.TabIndex = 24
        Me.Button1.Text = "- - -"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'btnmais
        '
        Me.btnmais.Location = New System.Drawing.Point(2, 0)
        Me.btnmais.Name = "btnmais"
        Me.btnmais.Size = New System.Drawing.Size(23, 22)
        Me.btnmais.TabIndex = 25
        Me.btnmais.Text = "+"
        Me.btnmais.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(622, 302)
        Me.Controls.Add(Me.btnmais)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.btnpasta)
        Me.Controls.Add(Me.txtcnpj)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.pxmlcanc)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.gravar)
        Me.Controls.Add(Me.txtpasta)
        Me.Controls.Add(Me.txtsenha)
        Me.Controls.Add(Me.txtlogin)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btn_ocultar)
        Me.Controls.Add(Me.pxml)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SoftWeb"
        Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents Timerweb As System.Windows.Forms.Timer
    Friend WithEvents btn_ocultar As System.Windows.Forms.Button
    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents txtpasta As System.Windows.Forms.TextBox
    Friend WithEvents txtsenha As System.Windows.Forms.TextBox
    Friend WithEvents txtlogin As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents gravar As System.Windows.Forms.Button
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents pxml As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents pxmlcanc As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtcnpj As System.Windows.Forms.TextBox
    Friend WithEvents FBD1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents btnpasta As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents btnmais As System.Windows.Forms.Button

End Class
