Imports System.IO
''' <summary>
''' Runs as a hidden tray-style form that regularly uploads XML files from local folders to an FTP
''' server and confirms each upload through a web service. Form1_Load reads configxml.txt and asks a
''' web service to refresh it. It then reads the file again into the shared fields and sets flag to
''' 1. Timerweb starts BackgroundWorker1 whenever flag is 1. DoWork calls the upload routines in
''' order, running the two configmult.txt routines only when flagmult is 1, and RunWorkerCompleted
''' logs the file lists they built and sets flag back to 1. gravar_Click rewrites the configuration
''' and restarts the executable.
''' </summary>
Public Class Form1
    ''' <summary>
    ''' 1 means no upload pass is running. DoWork sets it to 0 and RunWorkerCompleted sets it back
    ''' to 1, so the timer never calls RunWorkerAsync on a busy worker, which would throw.
    ''' Form1_Load leaves it at 0 when setup fails, and that blocks uploads until gravar_Click
    ''' restarts the program.
    ''' </summary>
    Dim flag As Integer = 1
    Dim dt As DataTable
    ''' <summary>
    ''' The FTP password, the login and the remote folder name, which pastaweb takes from the CNPJ
    ''' field. They are copied from the configuration at load and shared by all four upload
    ''' routines.
    ''' </summary>
    Dim senhatxt As String
    Dim logintxt As String
    Dim pastaweb As String
    ''' <summary>
    ''' Newline-separated names of the files confirmed in the last pass, or an exception message.
    ''' The worker thread writes them and RunWorkerCompleted reads them.
    ''' </summary>
    Dim arquivosenviados As String
    Dim arquivoscandest As String
    ''' <summary>
    ''' Local folders scanned for *.xml. They come from fields 5 and 6 of configxml.txt.
    ''' </summary>
    Dim pastaxml As String
    Dim pastaxmlcanc As String
    ''' <summary>
    ''' Base FTP URL, taken from field 2 of configxml.txt after the refresh.
    ''' </summary>
    Dim xweburl As String
    ''' <summary>
    ''' Set to 1 at load only when configmult.txt exists and the last line read from it is
    ''' non-empty. It gates the two multi-folder routines.
    ''' </summary>
    Dim flagmult As Integer = 0

    ''' <summary>
    ''' Each routine has its own Try. A failure in one still lets the next ones run, for example
    ''' when a missing folder makes GetFiles throw before that routine's own Try.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Try
            flag = 0
            Call enviarxml()
        Catch ex As Exception
        End Try

        Try
            flag = 0
            Call enviarxmlcandest()
        Catch ex As Exception
        End Try

        If flagmult = 1 Then
            Try
                flag = 0
                Call enviarxmlmlt()
            Catch ex As Exception
            End Try

            Try
                flag = 0
                Call enviarxmlcandestmult()
            Catch ex As Exception
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Runs on the UI thread after DoWork, so it can update ListBox1. It re-arms flag first so the
    ''' next tick can start a new pass. An empty list means nothing in that category was confirmed.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        flag = 1
        If arquivosenviados <> "" Then
            ListBox1.Items.Add("XML ENVIAD0:" & Now())
            ListBox1.Items.Add(arquivosenviados)
        End If
        If arquivoscandest <> "" Then
            ListBox1.Items.Add("XML CANCELADO ENVIADO:" & Now())
            ListBox1.Items.Add(arquivoscandest)
        End If
        My.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Writes value as UTF-8 bytes at the stream's current position. GetBytes never adds the
    ''' byte-order mark, so the file starts directly with the text. Write errors are swallowed, so
    ''' callers can't tell whether anything was written.
    ''' </summary>
    Private Shared Sub incluiTexto(ByVal fs As FileStream, ByVal value As String)
        Try
            Dim info As Byte() = New System.Text.UTF8Encoding(True).GetBytes(value)
            fs.Write(info, 0, info.Length)
        Catch ex As Exception
        End Try
    End Sub
    '////timer para iniciar a tarefa de background
    Private Sub Timerweb_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timerweb.Tick
        Try

            ' A tick that arrives while a pass is still running is simply skipped.
            If flag = 1 Then
                BackgroundWorker1.RunWorkerAsync()
            End If

        Catch ex As Exception
        End Try
    End Sub
    '////botão ocultar formulario
    Private Sub btn_ocultar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ocultar.Click
        Try
            ' Hiding keeps the process and Timerweb running. A click on NotifyIcon1 shows the form
            ' again.
            Me.Hide()

        Catch ex As Exception
        End Try
    End Sub
    '////carregando dados quando inicia
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        Dim vett() As String
        Dim sn As String

        Dim consiste As New LibraryTorvovik.funcoes 'objeto criptografar
        Try
            '//////////////////conecta no serverftp recebe o xmlconfig com o cadastro do cnpj
            Dim serverftp As New webxml.serverftp.servidortorvoviknet
            Dim servertorvoviknet As New webxml.serversds.servertorvoviknet
            Dim arq As String = "configxml.txt"
            ' configxml.txt is read from the current directory. Its one line holds '#'-separated
            ' fields: 0 CNPJ, 1 id, 2 FTP URL, 3 login, 4 password, 5 XML folder, 6 cancelled-XML
            ' folder. For example 'C#0#url#login#xsenha#X#Y' gives pastaxml X and pastaxmlcanc Y.
            ' A missing file or a line with fewer than seven fields throws into the outer Catch.
            Dim res As System.IO.StreamReader = New System.IO.StreamReader(arq)
            Dim linha1 = res.ReadLine
            vett = Split(linha1, "#")
            ' txtpasta also receives the CNPJ, and that value later becomes the remote FTP folder
            ' name.
            txtcnpj.Text = vett(0) 'carreg as infos xpasta
            txtpasta.Text = vett(0)
            pastaxml = vett(5)
            pastaxmlcanc = vett(6)
            res.Close()
            'renova configxml
            Try
                Dim xmlenviar As String
                ' The refresh request carries only the id and CNPJ from the current file.
                xmlenviar = "<?xml version=" & Chr(34) & "1.0" & Chr(34) & " encoding = " & Chr(34) & "ISO-8859-1" & Chr(34) & "?>" & vbNewLine
                xmlenviar = xmlenviar & "<cadastro>" & vbNewLine
                xmlenviar = xmlenviar & "<xid>" & vett(1) & "</xid>" & vbNewLine
                xmlenviar = xmlenviar & "<xcnpj>" & vett(0) & "</xcnpj>" & vbNewLine
                xmlenviar = xmlenviar & "</cadastro>" & vbNewLine
                Dim resposta = serverftp.opergrupo("", xmlenviar, "nomearq.txt")
                If resposta <> "" Then
                    Dim xmlcad As New Xml.XmlDocument
                    xmlcad.LoadXml(resposta)

                    ' The reply's children are read by position, not by name, in the order folder,
                    ' URL, login, password, CNPJ, id. A reply with fewer than six children throws
                    ' and the old file stays as it is.
                    Dim pastaweb As String = xmlcad.SelectSingleNode("cadastro").ChildNodes(0).InnerText
                    Dim urlweb As String = xmlcad.SelectSingleNode("cadastro").ChildNodes(1).InnerText
                    Dim loginweb As String = xmlcad.SelectSingleNode("cadastro").ChildNodes(2).InnerText
                    Dim senhaweb As String = xmlcad.SelectSingleNode("cadastro").ChildNodes(3).InnerText
                    Dim cnpjweb As String = xmlcad.SelectSingleNode("cadastro").ChildNodes(4).InnerText
                    Dim idweb As String = xmlcad.SelectSingleNode("cadastro").ChildNodes(5).InnerText

                    sn = "configxml.txt"
                    Dim fs As FileStream = File.Create(sn)
                    ' The file is rewritten with the server's CNPJ, id, URL, login and password
                    ' but with the local folders read above. This keeps the user's folder choices
                    ' through the refresh.
                    Dim info As String = cnpjweb & "#" & idweb & "#" & urlweb & "#" & loginweb & "#" & senhaweb & "#" & pastaxml & "#" & pastaxmlcanc
                    '// grava no arquivo
                    incluiTexto(fs, info & vbNewLine) ' grava no arquivo os dados
                    fs.Close()
                End If

            Catch ex As Exception
                ' Any failure in the refresh is logged, and startup goes on with whatever
                ' configxml.txt already holds.
                ListBox1.Items.Add("conctividade nula" & Now())
            End Try

            '//recupera  dados do configxml 
            Dim res2 As System.IO.StreamReader = New System.IO.StreamReader(arq)
            ' The file is read again so fields 2-4 reflect a successful refresh. Without one, they
            ' are still the placeholders gravar_Click wrote.
            linha1 = res2.ReadLine
            vett = Split(linha1, "#")
            txtcnpj.Text = vett(0)
            txtpasta.Text = vett(0)
            xweburl = vett(2)
            txtlogin.Text = vett(3)
            ' The stored field 4 goes through the library's Encript with mode 2. That result is
            ' what the FTP requests send as the password.
            txtsenha.Text = consiste.Encript(vett(4), 2)
            pastaxml = vett(5)
            pastaxmlcanc = vett(6)
            senhatxt = txtsenha.Text
            logintxt = txtlogin.Text
            pastaweb = txtpasta.Text
            pxml.Text = pastaxml
            pxmlcanc.Text = pastaxmlcanc
            res2.Close()
            'oculta dados para edição
            txtsenha.Enabled = False
            txtlogin.Enabled = False
            txtpasta.Enabled = False
            pxml.Enabled = False
            pxmlcanc.Enabled = False
            ' A non-zero CNPJ locks the configuration controls. An empty or non-numeric value
            ' makes CDbl throw into the outer Catch, which leaves flag at 0.
            If CDbl(txtcnpj.Text) <> 0 Then
                txtcnpj.Enabled = False
                btnpasta.Enabled = False
                Button1.Enabled = False
                gravar.Enabled = False

            End If
            ' Each configmult.txt line is '#'-separated. Field 0 is sent here as xcnpj and is used
            ' by the multi routines as the remote folder, field 1 is the xid, field 2 the XML
            ' folder and field 3 the cancelled folder. Every line sends its own refresh request,
            ' and the replies are ignored.
            If File.Exists("configmult.txt") Then
                Dim res5 As System.IO.StreamReader = New System.IO.StreamReader("configmult.txt")
                Do While res5.EndOfStream = False
                    linha1 = res5.ReadLine
                    vett = Split(linha1, "#")
                    Dim xmlenviar0 As String
                    xmlenviar0 = "<?xml version=" & Chr(34) & "1.0" & Chr(34) & " encoding = " & Chr(34) & "ISO-8859-1" & Chr(34) & "?>" & vbNewLine
                    xmlenviar0 = xmlenviar0 & "<cadastro>" & vbNewLine
                    xmlenviar0 = xmlenviar0 & "<xid>" & vett(1) & "</xid>" & vbNewLine
                    xmlenviar0 = xmlenviar0 & "<xcnpj>" & vett(0) & "</xcnpj>" & vbNewLine
                    xmlenviar0 = xmlenviar0 & "</cadastro>" & vbNewLine
                    serverftp.opergrupo("", xmlenviar0, "nomearq.txt")
                Loop
                res5.Close()
                ' linha1 holds the last line read at this point. When it is non-empty, the
                ' multi-folder routines are turned on and btnmais is disabled.
                If linha1 <> vbNullString Then
                    flagmult = 1
                    btnmais.Enabled = False

                Else
                    flagmult = 0
                End If
                res5.Close()
            End If

            Try
                ' When the first '#' field of this reply is 9, each load adds one to a counter
                ' kept in a file under the Windows folder, creating the file with 1 if it is
                ' absent. At 30 or more the program shows a message and ends. For example, a
                ' stored 29 becomes 30 and stops the program. Any error in this block is ignored
                ' and startup continues.
                Dim resultado As String = servertorvoviknet.opercliinfo(txtcnpj.Text, "gxml", "narq")
                Dim v() As String = Split(resultado, "#")
                Dim lt As String = ""
                If v(0) <> vbNullString Then
                    If CInt(v(0)) = 9 Then
                        ' Dir, unlike File.Exists, finds this path under Mono's MONO_IOMAP too.
                        If Dir("C:\Windows\sdsjpt.sds") <> "" Then
                            Dim re As System.IO.StreamReader = New System.IO.StreamReader("C:\Windows\sdsjpt.sds")
                            Do While re.EndOfStream = False
                                ' Only the last line of the counter file is kept.
                                lt = re.ReadLine()
                            Loop
                            re.Close()
                            Dim fslt As FileStream = File.Create("C:\Windows\sdsjpt.sds")
                            lt = CInt(lt) + 1
                            incluiTexto(fslt, lt & vbNewLine)
                            fslt.Close()
                        Else
                            Dim fslt As FileStream = File.Create("C:\Windows\sdsjpt.sds")
                            lt = 1
                            incluiTexto(fslt, lt & vbNewLine)
                            fslt.Close()
                        End If
                        If CInt(lt) >= 30 Then
                            MsgBox("Sua Licença do WEBXML expirou entre em contado com a torvovik (11)55550100")
                            End
                        End If
                    End If
                End If
            Catch ex As Exception
            End Try
            ' Reached only when every step above succeeded, so the timer may now start uploads.
            flag = 1
        Catch ex As Exception
            ' On a setup failure some fields are made editable again so the user can fix them and
            ' click gravar.
            txtsenha.Enabled = True
            txtlogin.Enabled = True
            txtpasta.Enabled = True
            flag = 0
        End Try
        ' The form is hidden in both outcomes, so the program always starts in the tray.
        Me.Hide()
    End Sub
    '////botão mostrar formulario
    Private Sub NotifyIcon1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseClick
        Try
            Me.Show()
            Me.WindowState = FormWindowState.Normal
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' On success arquivosenviados is cleared. On failure it gets the exception message, which the
    ''' completion handler then shows.
    ''' </summary>
    Private Sub enviarxmlbas64()
        Try
            gerararquivo("D:\programas\webxml\webxml\bin\Debug\xmldest")
            arquivosenviados = ""
        Catch ex As Exception
            arquivosenviados = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Uploads from pastaxml to xweburl/pastaweb/name with the shared credentials; for example, URL
    ''' U, CNPJ 123 and file a.xml give U/123/a.xml. Afterwards the web service is asked for the
    ''' size it holds. Only when that matches the local length is the file listed, copied to the
    ''' backup subfolder and deleted, so an unconfirmed file stays and is sent again next pass. Exit
    ''' For stops after the first file, so each call handles at most one.
    ''' </summary>
    Private Sub enviarxml()


        Dim enviaxml As New webxml.opinfofile.servtorvoviknet
        Dim vret As String
        Dim dirinfo As New System.IO.DirectoryInfo(pastaxml & "\")
        Dim fi As System.IO.FileInfo
        ' GetFiles runs before the Try, so a missing folder throws up to DoWork's Catch instead of
        ' being recorded here.
        Dim arquivos As System.IO.FileInfo() = dirinfo.GetFiles("*.xml")

        Dim fileContent As Byte()
        Dim ftpRest As System.Net.FtpWebRequest
        Dim strmStream As System.IO.Stream

        Try
            arquivosenviados = ""
            For Each fi In arquivos
                ftpRest = CType(System.Net.FtpWebRequest.Create(xweburl & "/" & pastaweb & "/" & fi.Name), System.Net.FtpWebRequest)
                ftpRest.Credentials = New System.Net.NetworkCredential(logintxt, senhatxt)
                ftpRest.Method = System.Net.WebRequestMethods.Ftp.UploadFile
                fileContent = System.IO.File.ReadAllBytes(pastaxml & "\" & fi.Name)
                strmStream = ftpRest.GetRequestStream()
                strmStream.Write(fileContent, 0, fileContent.Length)
                strmStream.Close()
                strmStream.Dispose()
                Try
                    vret = enviaxml.operinfo("autentica", pastaweb, fi.Name)
                    If vret <> "" Then
                        ' CInt on a non-numeric reply throws into the inner Catch, and the file
                        ' stays in place.
                        If fi.Length = CInt(vret) Then
                            arquivosenviados = arquivosenviados & fi.Name & vbNewLine
                            If Dir(pastaxml & "\backup", vbNormal) = "" Then
                                System.IO.Directory.CreateDirectory(pastaxml & "\backup")
                                FileCopy(fi.FullName, pastaxml & "\backup\" & fi.Name)
                                Kill(fi.FullName)
                            Else
                                FileCopy(fi.FullName, pastaxml & "\backup\" & fi.Name)
                                Kill(fi.FullName)
                            End If
                        End If
                    End If
                Catch ex As Exception

                End Try
                Exit For
            Next
        Catch ex As Exception
            ' An upload failure replaces the list with the exception message. RunWorkerCompleted
            ' then logs it under the sent-files header.
            arquivosenviados = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Same steps as enviarxml, but for pastaxmlcanc. It uploads to the same remote folder and
    ''' records into arquivoscandest.
    ''' </summary>
    Private Sub enviarxmlcandest()
        Dim enviaxml As New webxml.opinfofile.servtorvoviknet
        Dim vret As String
        Dim dirinfo As New System.IO.DirectoryInfo(pastaxmlcanc & "\")
        Dim fi As System.IO.FileInfo
        Dim arquivos As System.IO.FileInfo() = dirinfo.GetFiles("*.xml")

        Dim fileContent As Byte()
        Dim ftpRest As System.Net.FtpWebRequest
        Dim strmStream As System.IO.Stream

        Try
            arquivoscandest = ""
            For Each fi In arquivos
                ftpRest = CType(System.Net.FtpWebRequest.Create(xweburl & "/" & pastaweb & "/" & fi.Name), System.Net.FtpWebRequest)
                ftpRest.Credentials = New System.Net.NetworkCredential(logintxt, senhatxt)
                ftpRest.Method = System.Net.WebRequestMethods.Ftp.UploadFile
                fileContent = System.IO.File.ReadAllBytes(pastaxmlcanc & "\" & fi.Name)
                strmStream = ftpRest.GetRequestStream()
                strmStream.Write(fileContent, 0, fileContent.Length)
                strmStream.Close()
                strmStream.Dispose()
                Try
                    vret = enviaxml.operinfo("autentica", pastaweb, fi.Name)
                    If vret <> "" Then
                        If fi.Length = CInt(vret) Then
                            arquivoscandest = arquivoscandest & fi.Name & vbNewLine
                            If Dir(pastaxml & "\backup", vbNormal) = "" Then
                                System.IO.Directory.CreateDirectory(pastaxmlcanc & "\backup")
                                FileCopy(fi.FullName, pastaxmlcanc & "\backup\" & fi.Name)
                                Kill(fi.FullName)
                            Else
                                FileCopy(fi.FullName, pastaxmlcanc & "\backup\" & fi.Name)
                                Kill(fi.FullName)
                            End If
                        End If
                    End If
                Catch ex As Exception

                End Try
                Exit For
            Next
        Catch ex As Exception
            arquivoscandest = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Writes the typed CNPJ, the placeholders 0, url, login and xsenha for fields 1-4, and the
    ''' chosen folders; for example CNPJ 123 with folders X and Y gives
    ''' '123#0#url#login#xsenha#X#Y'. It then starts criaratalho.vbs and a new webxml.exe from the
    ''' application folder, and End closes this process. The new instance's Form1_Load refreshes
    ''' fields 1-4 from the server using id 0.
    ''' </summary>
    Private Sub gravar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles gravar.Click
        Dim sn As String = "configxml.txt"
        Dim fs As FileStream = File.Create(sn)
        Dim info As String = txtcnpj.Text & "#0#url#login#xsenha#" & pxml.Text & "#" & pxmlcanc.Text
        '// grava no arquivo
        incluiTexto(fs, info & vbNewLine) ' grava no arquivo os dados
        fs.Close()
        txtsenha.Enabled = False
        txtlogin.Enabled = False
        txtpasta.Enabled = False
        pxml.Enabled = False
        pxmlcanc.Enabled = False
        flag = 1
        MsgBox("reiniciando as configurações")
        Call Process.Start("criaratalho.vbs")
        Call Shell(System.IO.Path.Combine(My.Application.Info.DirectoryPath, "webxml.exe"), AppWinStyle.NormalFocus)
        End

    End Sub

    ''' <summary>
    ''' Goes on only if one of two fixed executable paths exists, and shows a message otherwise. It
    ''' passes the source folder and a fixed zip path to ClassZip. When that zip path exists
    ''' afterwards, GeraMD5 is given the returned value. Any exception is swallowed.
    ''' </summary>
    Private Sub gerararquivo(ByVal LocalArquivo As String)
        Dim LocalOrigem As String = ""
        Dim LocalCompacta As String = "c:\xml\xml.zip"
        Dim objZip As New ClassZip
        Dim arq As String = ""
        Dim arqmd5 As String = ""

        'Pede para confirmar o SOFT-COMMERCE
        If Not (System.IO.File.Exists("C:\SOFT-COMMERCE\SOFT-COMMERCE.EXE")) And _
        Not (System.IO.File.Exists("C:\SOFT-FARMA\SOFT-COMMERCE.EXE")) Then
            MsgBox("Está dll é de uso exclusivo para os aplicativos da TORVOVIK Sistemas!", MsgBoxStyle.Information, "Atenção")
            Exit Sub
        End If

        Try
            LocalOrigem = LocalArquivo

            'Chamo a fn para gravar o pacote
            arq = objZip.gerarArqPadrãoSNGPC20(LocalOrigem, LocalCompacta)

            'Define o HASH
            If System.IO.File.Exists(LocalCompacta) Then
                arqmd5 = objZip.GeraMD5(arq)
            Else
                'Se não gerou o ZIP apago o roteiro
                Kill(LocalCompacta)
            End If

        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' This only fills pxml. The path reaches configxml.txt only when gravar is clicked.
    ''' </summary>
    Private Sub btnpasta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnpasta.Click
        FBD1.Description = "Selecione a pasta com os xmls"    ' This sets the dialog's description
        FBD1.RootFolder = Environment.SpecialFolder.MyComputer   ' This sets its root to the My Computer folder
        FBD1.ShowNewFolderButton = True      ' This allows the creation of a new folder
        If FBD1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            pxml.Text = FBD1.SelectedPath   'This displays the path in the textbox whent hey click OK
        End If
    End Sub

    ''' <summary>
    ''' Same as btnpasta, but fills pxmlcanc for the cancelled-XML folder.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        FBD1.Description = "Selecione a pasta com os xmls cancelados"    ' This sets the dialog's description
        FBD1.RootFolder = Environment.SpecialFolder.MyComputer   ' This sets its root to the My Computer folder
        FBD1.ShowNewFolderButton = True      ' This allows the creation of a new folder
        If FBD1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            pxmlcanc.Text = FBD1.SelectedPath   'This displays the path in the textbox whent hey click OK
        End If
    End Sub

    ''' <summary>
    ''' Shows the default Form2 instance. btnmais is disabled at load when configmult.txt has a
    ''' non-empty last line.
    ''' </summary>
    Private Sub btnmais_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnmais.Click
        Form2.Show()
    End Sub

    ''' <summary>
    ''' Repeats the enviarxml steps for every configmult.txt line. Field 2 is the local folder, and
    ''' field 0 is both the remote folder and the folder name sent to the web service, while xweburl
    ''' and the main login and password are kept. The local pastaxml shadows the field, so the main
    ''' folder setting is untouched. At most one file per line is handled each pass.
    ''' </summary>
    Private Sub enviarxmlmlt()
        Dim enviaxml As New webxml.opinfofile.servtorvoviknet
        Dim vret As String
        Dim pastaxml As String
        Dim loginweb As String
        Dim vsplit() As String
        Dim rsplit As String
        vret = ""
        pastaxml = ""
        loginweb = ""
        If File.Exists("configmult.txt") Then
            Dim res5 As System.IO.StreamReader = New System.IO.StreamReader("configmult.txt")
            Do While res5.EndOfStream = False
                rsplit = res5.ReadLine
                vsplit = Split(rsplit, "#")
                loginweb = vsplit(0)
                pastaxml = vsplit(2)


                Dim dirinfo As New System.IO.DirectoryInfo(pastaxml & "\")
                Dim fi As System.IO.FileInfo
                Dim arquivos As System.IO.FileInfo() = dirinfo.GetFiles("*.xml")

                Dim fileContent As Byte()
                Dim ftpRest As System.Net.FtpWebRequest
                Dim strmStream As System.IO.Stream
                Try
                    arquivosenviados = ""
                    For Each fi In arquivos
                        ' The remote path uses the line's field 0 instead of pastaweb, so each
                        ' entry uploads into its own server folder.
                        ftpRest = CType(System.Net.FtpWebRequest.Create(xweburl & "/" & loginweb & "/" & fi.Name), System.Net.FtpWebRequest)
                        ftpRest.Credentials = New System.Net.NetworkCredential(logintxt, senhatxt)
                        ftpRest.Method = System.Net.WebRequestMethods.Ftp.UploadFile
                        fileContent = System.IO.File.ReadAllBytes(pastaxml & "\" & fi.Name)
                        strmStream = ftpRest.GetRequestStream()
                        strmStream.Write(fileContent, 0, fileContent.Length)
                        strmStream.Close()
                        strmStream.Dispose()
                        Try
                            vret = enviaxml.operinfo("autentica", loginweb, fi.Name)
                            If vret <> "" Then
                                If fi.Length = CInt(vret) Then
                                    If Dir(loginweb & "\backup", vbNormal) = "" Then
                                        System.IO.Directory.CreateDirectory(pastaxml & "\backup")
                                        FileCopy(fi.FullName, pastaxml & "\backup\" & fi.Name)
                                        Kill(fi.FullName)
                                    Else
                                        FileCopy(fi.FullName, pastaxml & "\backup\" & fi.Name)
                                        Kill(fi.FullName)
                                    End If
                                    arquivosenviados = arquivosenviados & fi.Name & vbNewLine
                                End If
                            End If
                        Catch ex As Exception

                        End Try
                        Exit For
                    Next
                Catch ex As Exception
                    arquivosenviados = ex.Message
                End Try
            Loop
            res5.Close()

        End If
    End Sub


    ''' <summary>
    ''' Counterpart of enviarxmlmlt for field 3, the cancelled-XML folder, recording into
    ''' arquivoscandest. Its local pastaxmlcanc also shadows the field.
    ''' </summary>
    Private Sub enviarxmlcandestmult()
        Dim vret As String
        Dim pastaxmlcanc As String
        Dim loginweb As String = ""
        Dim vsplit() As String
        Dim rsplit As String
        vret = ""
        pastaxmlcanc = ""
        If File.Exists("configmult.txt") Then
            Dim res5 As System.IO.StreamReader = New System.IO.StreamReader("configmult.txt")
            Do While res5.EndOfStream = False
                rsplit = res5.ReadLine
                vsplit = Split(rsplit, "#")
                loginweb = vsplit(0)
                pastaxmlcanc = vsplit(3)

                Dim dirinfo As New System.IO.DirectoryInfo(pastaxmlcanc & "\")
                Dim fi As System.IO.FileInfo
                Dim arquivos As System.IO.FileInfo() = dirinfo.GetFiles("*.xml")

                Dim enviaxml As New webxml.opinfofile.servtorvoviknet
                Dim fileContent As Byte()
                Dim ftpRest As System.Net.FtpWebRequest
                Dim strmStream As System.IO.Stream

                Try
                    arquivoscandest = ""
                    For Each fi In arquivos
                        ftpRest = CType(System.Net.FtpWebRequest.Create(xweburl & "/" & loginweb & "/" & fi.Name), System.Net.FtpWebRequest)
                        ftpRest.Credentials = New System.Net.NetworkCredential(logintxt, senhatxt)
                        ftpRest.Method = System.Net.WebRequestMethods.Ftp.UploadFile
                        fileContent = System.IO.File.ReadAllBytes(pastaxmlcanc & "\" & fi.Name)
                        strmStream = ftpRest.GetRequestStream()
                        strmStream.Write(fileContent, 0, fileContent.Length)
                        strmStream.Close()
                        strmStream.Dispose()
                        Try
                            vret = enviaxml.operinfo("autentica", loginweb, fi.Name)
                            If vret <> "" Then
                                If fi.Length = CInt(vret) Then
                                    If Dir(pastaxmlcanc & "\backup", vbNormal) = "" Then
                                        System.IO.Directory.CreateDirectory(pastaxmlcanc & "\backup")
                                        FileCopy(fi.FullName, pastaxmlcanc & "\backup\" & fi.Name)
                                        Kill(fi.FullName)
                                    Else
                                        FileCopy(fi.FullName, pastaxmlcanc & "\backup\" & fi.Name)
                                        Kill(fi.FullName)
                                    End If
                                    arquivoscandest = arquivoscandest & fi.Name & vbNewLine
                                End If
                            End If
                        Catch ex As Exception

                        End Try
                        Exit For
                    Next
                Catch ex As Exception
                    arquivoscandest = ex.Message
                End Try
            Loop
            res5.Close()

        End If
    End Sub


    ''' <summary>
    ''' Discards any typed character that is neither a digit nor a control key such as Backspace.
    ''' This keeps typed input parseable by CDbl in Form1_Load.
    ''' </summary>
    Private Sub txtcnpj_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtcnpj.KeyPress
        If Not Char.IsDigit(e.KeyChar) AndAlso Not Char.IsControl(e.KeyChar) Then e.Handled = True
    End Sub
End Class
