Imports System.IO
Imports System.Text
Imports Microsoft.Win32
Imports System.ComponentModel

Public Class Form2

    ''' <summary>
    ''' Loads each saved line of configmult.txt into the list as written. The path is relative, so
    ''' it resolves against the process working directory, not the exe folder.
    ''' </summary>
    Private Sub Form2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim alerta As String

        Dim desktopWorking As Rectangle = Screen.PrimaryScreen.WorkingArea
        ' Centres on the primary screen working area with integer division. For example, height
        ' 728 and form height 400 give Top 364 - 200 = 164.
        Me.Top = desktopWorking.Height \ 2 - Me.Height \ 2
        Me.Left = desktopWorking.Width \ 2 - Me.Width \ 2

        If IO.File.Exists("configmult.txt") Then
            Dim reader = New StreamReader("configmult.txt")
            alerta = reader.ReadLine
            ListBox1.Items.Add(alerta & vbCrLf)
            While reader.EndOfStream = False
                alerta = reader.ReadLine
                ListBox1.Items.Add(alerta & vbCrLf)
            End While

            reader.Close()

        End If
        ' Paths can be filled only from the folder dialogs, and the list is for display only.
        pxml.Enabled = False
        pxmlcanc.Enabled = False
        ListBox1.Enabled = False

    End Sub

    Private Sub btnpasta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnpasta.Click

        FBD2.Description = "Selecione a pasta com os xmls"

        ' defini o fodermode root da tela de navegação. Neste caso estou usando o MeuComputador
        FBD2.RootFolder = Environment.SpecialFolder.MyComputer

        ' defini que pode criar uma nova pasta 
        FBD2.ShowNewFolderButton = True


        ' Mostra ao usuário o caixa de diálogo e depois verifica se ele selecionou a pasta 
        If FBD2.ShowDialog = Windows.Forms.DialogResult.OK Then

            ' Exibe a pasta selecionada
            pxml.Text = FBD2.SelectedPath


        End If

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        FBD2.Description = "Selecione a pasta com os xmls cancelados"

        ' defini o fodermode root da tela de navegação. Neste caso estou usando o MeuComputador
        FBD2.RootFolder = Environment.SpecialFolder.MyComputer

        ' defini que pode criar uma nova pasta 
        FBD2.ShowNewFolderButton = True

        ' Mostra ao usuário o caixa de diálogo e depois verifica se ele selecionou a pasta 
        If FBD2.ShowDialog = Windows.Forms.DialogResult.OK Then

            ' Exibe a pasta selecionada
            pxmlcanc.Text = FBD2.SelectedPath


        End If
    End Sub

    Private Sub btnmais_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnmais.Click
        Dim config As System.IO.StreamWriter
        Dim pcnpj As String = ""
        Dim fs As FileStream

        ' Each record is one line "cnpj#0#xmlfolder#cancelledfolder". The list shows the same
        ' three values separated by spaces instead.
        If IO.File.Exists("configmult.txt") Then

            config = New StreamWriter("configmult.txt", True)
            config.WriteLine(txtcnpj.Text & "#0#" & pxml.Text & "#" & pxmlcanc.Text)
            config.Close()

            ListBox1.Items.Add(txtcnpj.Text & " " & pxml.Text & " " & pxmlcanc.Text)

            txtcnpj.Text = ""
            pxml.Text = ""
            pxmlcanc.Text = ""
        Else

            fs = File.Create("configmult.txt")
            pcnpj = txtcnpj.Text & "#0#" & pxml.Text & "#" & pxmlcanc.Text

            incluiTexto(fs, pcnpj & vbCrLf)


            fs.Close()

            ListBox1.Items.Add(txtcnpj.Text & " " & pxml.Text & " " & pxmlcanc.Text)

            txtcnpj.Text = ""
            pxml.Text = ""
            pxmlcanc.Text = ""
        End If

    End Sub

    Private Shared Sub incluiTexto(ByVal fs As FileStream, ByVal value As String)

        Try

            ' With True the encoding only offers a preamble, and GetBytes never emits it, so the
            ' file is written without a BOM. Any write error is swallowed here, so the caller
            ' cannot tell whether the line was stored.
            Dim info As Byte() = New UTF8Encoding(True).GetBytes(value)

            fs.Write(info, 0, info.Length)

        Catch ex As Exception
        End Try

    End Sub

    Private Sub btngravar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btngravar.Click

        MsgBox("reiniciando as configurações")

        ' Starts a new instance from the program folder with normal focus. End then stops this
        ' process at once, so the new one rereads the saved companies.
        Shell(System.IO.Path.Combine(My.Application.Info.DirectoryPath, "webxml.exe"), AppWinStyle.NormalFocus)
        End
    End Sub

    Private Sub txtcnpj_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtcnpj.KeyPress
        ' Only digits and control keys such as Backspace get through, and MaxLength caps the CNPJ
        ' at 14 characters.
        If (Char.IsDigit(e.KeyChar) = False AndAlso Char.IsControl(e.KeyChar) = False) Then
            e.Handled = True
        End If
    End Sub
End Class
