' Builds and checks a transmission for the selected period. One button loads contracting records
' for the numeric competence with the parameter "01" and collects their critiques. It converts
' each record to a layout object, serializes the list to XML, saves it under a timestamped name
' and shows the critiques in another form. Other handlers cancel a transfer, store the chosen
' management unit before liberaTela, and validate the optional retroactive From/To fields on
' leaving them. Option Compare Text makes the string comparisons below case-insensitive.
Option Compare Text

Imports JALTENOR.AR.Dominio
Imports JALTENOR.AR.Aplicacao
Imports SUFrameWork.LibraryFacade
Imports JALTENOR.AR.Transmissao
Imports JALTENOR.AR.Repositorio
Imports System.IO
Imports JALTENOR.AR.Dominio.DTO
Imports System.ServiceModel
Imports JALTENOR.AR.DAL
Imports JALTENOR.CP
Imports JALTENOR.CP.Forms
Imports System.Windows.Forms
Imports Torravo.AdmDados.Common

Imports System.Web.Services.Protocols
Imports System.Web
Imports System.Net.Mime.MediaTypeNames
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.WebControls.WebControl



Partial Public Class frmTransmitirGP
    Inherits System.Windows.Forms.Form

    Private Sub Button1_Click_2(sender As Object, e As EventArgs) Handles Button1.Click

        Dim parametro As List(Of String) = New List(Of String)()
        parametro.Add("01")

        ' The DAO is fetched by entity type and opened with the competence and the one-item
        ' parameter list.
        Dim listaContratacao As List(Of Contratacao.Contratacao) = AdmDadosController.GetDAO(Of Contratacao.Contratacao).Open(getCompetenciaNumerica, parametro)

        Dim listagemErros As List(Of Critica.Critica) = New List(Of Critica.Critica)()
        ' Critiques are taken from the records as loaded, before conversion, and records with
        ' critiques are still converted and saved below.
        listagemErros.AddRange(Contratacao.ContratacaoCritica.ObterCriticas(listaContratacao))

        Dim strXmlAviso As String = ""
        Dim ListaLayOutSubstituido As List(Of Layout.Contratacao) = New List(Of Layout.Contratacao)()

        ListaLayOutSubstituido = New List(Of Layout.Contratacao)()
        Dim contratacaoConversor As Conversor.ContratacaoConversor = New Conversor.ContratacaoConversor()
        Dim serializar As Serializar.SerializarXML = New Serializar.SerializarXML()

        ' Conversion is one-to-one, so the XML holds one layout entry per loaded record.
        For Each contratacao As Contratacao.Contratacao In listaContratacao
            Dim contratacaoSubstituido = contratacaoConversor.Converter(contratacao)
            ListaLayOutSubstituido.Add(contratacaoSubstituido)
        Next

        strXmlAviso = serializar.SerializarLayout(ListaLayOutSubstituido)

        ' The name joins the yyyyMMdd date and hhmmss time under C:\TORRAVO.
        Dim strPathArquivoAviso As String = "C:\TORRAVO\" & "Contratacao" & "_" & Format(Now, "yyyyMMdd") & "_" & Format(Now, "hhmmss") & ".xml"

        If IO.File.Exists(strPathArquivoAviso) Then
        End If

        ' OpenOrCreate opens an existing file of that name or creates a new one, and writing
        ' starts at its beginning.
        Using writer As StreamWriter = New StreamWriter(File.Open(strPathArquivoAviso, FileMode.OpenOrCreate))
            writer.Write(strXmlAviso)
        End Using

        ' The critiques form always receives the list, even when empty, and Show keeps this form
        ' usable alongside it.
        Dim frmCriticas As frmCriticasGP = New frmCriticasGP() With {
            .listaCritica = listagemErros
        }

        frmCriticas.Show()


    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click

        cancelarTransferenciaBotao()
    End Sub

    Private Sub cboUG_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboUG.SelectedIndexChanged

        ' The shared parameter is set before liberaTela runs, so that call already sees the newly
        ' chosen unit.
        clsBO_ParametrosSistema.codigoUnidadeGestoraGP = cboUG.Text



        liberaTela()


    End Sub

    Private Sub chkAdicionarPeriodoRetroativo_CheckedChanged(sender As Object, e As EventArgs) Handles chkAdicionarPeriodoRetroativo.CheckedChanged
        Try

            'Ao selecionar ou tirar a seleção a opção, 
            'limpar os valores/deixar em branco; 
            'Habilitar os atributos Até e De; deixar os 
            'atributos Até e De em branco

            mskdtDeRetroativo.Clear()
            ' Both fields are cleared on every toggle, checking or unchecking, so earlier
            ' retroactive dates never survive a change.
            mskdtAteRetroativo.Clear()

            ' The fields are editable only while the box is checked.
            mskdtDeRetroativo.Enabled = chkAdicionarPeriodoRetroativo.Checked
            mskdtAteRetroativo.Enabled = chkAdicionarPeriodoRetroativo.Checked

        Catch ex As Exception
        End Try
    End Sub

    Private Sub mskdtDeRetroativo_Leave(sender As Object, e As EventArgs) Handles mskdtDeRetroativo.Leave
        ' The checks stop at the first failure: From not a date, its year not below
        ' MaskedTextBoxAno, or From after To when To holds a date. Each failure keeps focus on
        ' From. The last check compares the two texts as strings under Option Compare Text.
        Try
            'Garantir que a Data Retroativa De só seja preenchida com uma data
            'De deve possuir valores de competência única 
            'e menor que o exercício (atributo Ano) gerado.

            If Not IsDate(mskdtDeRetroativo.Text) Then
                MsgBox("A Data Retroativa De deve ser preenchida.", MsgBoxStyle.Information, "Mensagem Informativa")
                mskdtDeRetroativo.Focus()
            ElseIf Year(mskdtDeRetroativo.Text) >= MaskedTextBoxAno.Text Then
                MsgBox("A Data Retroativa De deve ser menor que o ano da geração.", MsgBoxStyle.Information, "Mensagem Informativa")
                mskdtDeRetroativo.Focus()
            ElseIf mskdtDeRetroativo.Text > mskdtAteRetroativo.Text And IsDate(mskdtAteRetroativo.Text) Then
                MsgBox("A Data Retroativa De deve ser menor que a Data Retroativa Até.", MsgBoxStyle.Information, "Mensagem Informativa")
                mskdtDeRetroativo.Focus()
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' From is checked first, so leaving To while From is empty sends focus back to From. The
    ''' IsDate test on To in the last branch always holds there, since an invalid To stops at the
    ''' second branch.
    ''' </summary>
    Private Sub mskdtAteRetroativo_Leave(sender As Object, e As EventArgs) Handles mskdtAteRetroativo.Leave

        'Atributo Até de maior valor que 
        'o atributo De e menor que o atributo Ano: 
        'caso contrário, apresentar a mensagem e 
        'manter o foco no campo.

        If Not IsDate(mskdtDeRetroativo.Text) Then
            MsgBox("A Data Retroativa De deve ser preenchido.", MsgBoxStyle.Information, "Mensagem Informativa")
            mskdtDeRetroativo.Focus()
        ElseIf Not IsDate(mskdtAteRetroativo.Text) Then
            MsgBox("A Data Retroativa Até deve ser preenchida.", MsgBoxStyle.Information, "Mensagem Informativa")
            mskdtAteRetroativo.Focus()
        ElseIf Year(mskdtAteRetroativo.Text) >= MaskedTextBoxAno.Text Then
            MsgBox("A Data Retroativa Até deve ser menor que o ano base.", MsgBoxStyle.Information, "Mensagem Informativa")
            mskdtAteRetroativo.Focus()
        ElseIf mskdtDeRetroativo.Text > mskdtAteRetroativo.Text And IsDate(mskdtAteRetroativo.Text) Then
            MsgBox("A Data Retroativa Até deve ser maior que a Data Retroativa De.", MsgBoxStyle.Information, "Mensagem Informativa")
            mskdtAteRetroativo.Focus()
        End If

    End Sub
End Class
