''' <summary>
''' Checks the input helpers of LibraryTorvovik.Componentes on WinForms boxes, reading back the text
''' left in them and the captions a Janelas collects. Valid input stays as typed and shows no
''' message: "12" stays "12". Invalid input takes the given fallback and shows one message: "doze"
''' becomes "7" under "Informação ao usuário", and "2024-02-31" becomes the fallback date. An empty
''' date box stays empty, unless the third argument is True; then it gets the fallback and a
''' message. A masked empty box keeps its mask with no assigned positions, and "01022024" shows as
''' "01/02/2024".
''' </summary>
Public Class ComponentesTests

    Private ReadOnly Comp As New LibraryTorvovik.Componentes

    <Fact>
    Public Sub CampoNumerico()
        Using J As New Janelas, Campo As New TextBox With {.Text = "12"}
            Comp.TextNumero(Campo, 7)
            Assert.Equal("12", Campo.Text)
            Assert.Empty(J.Titulos)
            Campo.Text = "doze"
            Comp.TextNumero(Campo, 7)
            Assert.Equal("7", Campo.Text)
            Assert.Equal({"Informação ao usuário"}, J.Titulos)
        End Using
    End Sub

    <Fact>
    Public Sub CampoDeData()
        Using J As New Janelas, Campo As New TextBox
            Comp.TextDataValida(Campo, "01/01/2024")
            Assert.Equal("", Campo.Text)
            Campo.Text = "2024-03-15"
            Comp.TextDataValida(Campo, "01/01/2024")
            Assert.Equal("2024-03-15", Campo.Text)
            Assert.Empty(J.Titulos)
            Campo.Text = "2024-02-31"
            Comp.TextDataValida(Campo, "01/01/2024")
            Assert.Equal("01/01/2024", Campo.Text)
            Campo.Text = ""
            Comp.TextDataValida(Campo, "01/01/2024", True)
            Assert.Equal("01/01/2024", Campo.Text)
            Assert.Equal(2, J.Titulos.Count)
        End Using
    End Sub

    <Fact>
    Public Sub CampoDeDataComMascara()
        Using J As New Janelas, Campo As New MaskedTextBox("00/00/0000")
            Comp.MskEditDataValida(Campo, "01/01/2026")
            Assert.Empty(J.Titulos)
            Assert.Equal(0, Campo.MaskedTextProvider.AssignedEditPositionCount)
            Assert.Equal("00/00/0000", Campo.Mask)
            Campo.Text = "01022024"
            Comp.MskEditDataValida(Campo)
            Assert.Equal("01/02/2024", Campo.Text)
            Assert.Equal("00/00/0000", Campo.Mask)
            Assert.Empty(J.Titulos)
            Campo.Text = "31022024"
            Comp.MskEditDataValida(Campo, "01012024")
            Assert.Equal("01/01/2024", Campo.Text)
            Assert.Single(J.Titulos)
        End Using
    End Sub

End Class
