' Helpers for Windows Forms input controls bind a combo box to a DataSet, select a combo item by
' value or by text prefix, and check that a text box or masked text box holds a number or a date.
' Each routine catches any exception and shows it in a message box instead of passing it to the
' caller. Invalid input is replaced by a caller-given default, and focus can be returned to the
' control so the user types again. Selecting by value needs the ValueMember that MontaComboBox
' sets.
Imports System.Windows.Forms

Public Class Componentes

    ''' <summary>
    ''' Only Tables(0) is bound. An unknown column name throws inside the Try, so the combo can be
    ''' left bound but only partly set up. SelectedIndex -1 clears the first row that binding
    ''' selects.
    ''' </summary>
    Public Sub MontaComboBox(ByVal Controle As ComboBox, ByVal tabela As DataSet, ByVal CampoExibicao As String, ByVal CampoValor As String, Optional ByVal Focar As Boolean = False)
        Try
            With Controle
                .DataSource = tabela.Tables(0)
                .DropDownStyle = ComboBoxStyle.DropDown
                .ValueMember = tabela.Tables(0).Columns(CampoValor).ColumnName
                .DisplayMember = tabela.Tables(0).Columns(CampoExibicao).ColumnName
                .SelectedIndex = -1
                If Focar Then .Focus()
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Falha em rotina com o Componente")
        End Try
    End Sub

    ''' <summary>
    ''' With Texto False, Procura is matched against the ValueMember. Otherwise the first item whose
    ''' shown text starts with Procura wins, so "Jo" picks "João" ahead of a later "Jonas". An empty
    ''' Procura leaves nothing selected.
    ''' </summary>
    Public Sub SetaCombo(ByVal Controle As ComboBox, ByVal Procura As String, ByVal Texto As Boolean, Optional ByVal Focar As Boolean = False)
        Try
            Dim i As Integer
            Controle.SelectedIndex = -1
            If Texto = False Then
                Controle.SelectedValue = Procura
                If Focar Then Controle.Focus()
                Exit Sub
            End If
            If Procura <> "" Then
                ' Each item is selected in turn so that its shown text can be read from
                ' Controle.Text, and any selection-change handlers see every item passed.
                For i = 0 To Controle.Items.Count - 1
                    Controle.SelectedIndex = i
                    If Mid(Controle.Text, 1, Len(Procura)) = Procura Then
                        Controle.SelectedIndex = i
                        Exit For
                    End If
                Next i
                ' With no match nothing stays selected. A bound combo moved off an item takes -1
                ' only the second time.
                If i = Controle.Items.Count Then Controle.SelectedIndex = -1 : Controle.SelectedIndex = -1
                If Focar Then Controle.Focus()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Falha em rotina com o Componente")
        End Try
    End Sub

    ''' <summary>
    ''' Empty text also fails IsNumeric. With the defaults, "12a" becomes "0".
    ''' </summary>
    Public Sub TextNumero(ByVal Controle As TextBox, Optional ByVal ValorPadrao As Double = 0, Optional ByVal Focar As Boolean = False)
        Try
            With Controle
                If Not IsNumeric(.Text) Then
                    MsgBox("Valor informado inválido! Deve ser número, digite novamente.", MsgBoxStyle.Information, "Informação ao usuário")
                    .Text = CStr(ValorPadrao)
                    If Focar Then .Focus()
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Falha em rotina com o Componente")
        End Try
    End Sub

    ''' <summary>
    ''' With Focar True, an empty field is rejected and refocused. With Focar False, empty is
    ''' accepted and only non-empty text that is not a date is reset.
    ''' </summary>
    Public Sub TextDataValida(ByVal Controle As TextBox, Optional ByVal ValorPadrao As String = "", Optional ByVal Focar As Boolean = False)
        Try
            With Controle
                If Focar Then
                    If Not IsDate(.Text) Then
                        MsgBox("Valor informado inválido! Deve ser uma data válida, digite novamente.", MsgBoxStyle.Information, "Informação ao usuário")
                        .Text = ValorPadrao
                        .Focus()
                    End If
                Else
                    If .Text <> String.Empty AndAlso Not IsDate(.Text) Then
                        MsgBox("Valor informado inválido! Deve ser uma data válida, digite novamente.", MsgBoxStyle.Information, "Informação ao usuário")
                        .Text = ValorPadrao
                    End If
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Falha em rotina com o Componente")
        End Try
    End Sub

    Public Sub MskEditDataValida(ByVal Controle As MaskedTextBox, Optional ByVal ValorPadrao As String = "", Optional ByVal Focar As Boolean = False)
        Try
            With Controle
                If Focar Then
                    If Not IsDate(.Text) Then
                        MsgBox("Valor informado inválido! Deve ser uma data válida, digite novamente.", MsgBoxStyle.Information, "Informação ao usuário")
                        .Text = ValorPadrao
                        .Focus()
                    End If
                Else
                    ' The mask is saved so that both branches can restore it. Without the restore,
                    ' the field would stay unmasked.
                    Dim Mascara As String = Controle.Mask

                    Controle.Mask = ""
                    ' Mono keeps the prompt characters here, so an untouched field is one without a digit.
                    If .Text Like "*#*" Then
                        Dim Digitado As String = .Text
                        ' Mono's MaskedTextBox drops the text when the mask changes, so it is put back.
                        Controle.Mask = Mascara
                        .Text = Digitado
                        If Not IsDate(.Text) Then
                            MsgBox("Valor informado inválido! Deve ser uma data válida, digite novamente.", MsgBoxStyle.Information, "Informação ao usuário")
                            .Text = ValorPadrao
                        End If
                    Else
                        Controle.Mask = Mascara
                    End If
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Falha em rotina com o Componente")
        End Try
    End Sub

End Class
