' Routes each report cell and line either to a spreadsheet, tracked by row and column counters, or
' to a text file or the printer. It also keeps the output file name's extension in step with the
' chosen output format and enables or disables the text-only options. Separately, it looks up the
' single payment date of the totalizer verba over the selected competence range and stores it in a
' field for later printing. MontaLinha and ImprimeLinha depend on saidaXLS, nrLinhaXLS,
' nrColunaXLS and locArquivoSaida being set before they are called.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Imports VBLibrary
Imports VBLibrary.Strings
Imports VBLibrary.VB6FileMethods
Imports System
Imports System.Windows.Forms
Imports SULibrary
Imports SULibrary.UserClass
Imports SULibrary.modSULIB
Imports GP.Comum
Imports GP.DAL
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports SUControls
Imports VBLibrary.DAOFunctions
Imports System.Collections.Generic

Partial Public Class clrGeradorRelatorio
    Inherits SUControlador

    ''' <summary>
    ''' Selection criteria (dtDe, dtAte, tpCalculo, SqCalculo) read by the payment-date query.
    ''' </summary>
    Private dadosSelecaoFuncionario As New Seleciona
    Private locComandosSQL As String = ""
    Private locSqlWork As String = ""
    Private locString As String = ""
    Private LocCdLotacao As String = ""
    Private locRetorno As String = ""
    Private locConteudo As String = ""
    Private locNmImpressoraPadrao As String = ""
    Private locSQL As String = ""
    Private locMascara As String = ""
    Private locLinha As String = ""
    Private locinRepeteRegistro As String = ""
    ''' <summary>
    ''' Payment date found for the totalizer verba; set to empty when the selection holds more than
    ''' one distinct date.
    ''' </summary>
    Private glfDataPagamento_Totalizador As String = ""

    Private Sub sugBuscaDataPagamento_Totalizador()
        'Recupera Data de pagamento da ficha com verba definida no RELATORIO.
        Dim rdoFicha As DAORecordset

        Try

            glbSQL = "SELECT DISTINCT dtPagamento "
            glbSQL = glbSQL & " FROM FICHAFINANCEIRA "
            ' Requires glfIndiceVerba611_Totalizador to point at a valid entry of ArrayRodape.
            glbSQL = glbSQL & " WHERE cdVerba = " & CStr(CType(ArrayRodape(glfIndiceVerba611_Totalizador).cdVerba, Integer))
            ' Both ends are moved to day 1 of their month and written month-first inside #
            ' delimiters, so any day in month 3 becomes 03/01 of that year and whole months are
            ' compared.
            glbSQL = glbSQL & " AND  " & "dtCompetencia BETWEEN #" & Format6("01/" & Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "# AND #" & Format6("01/" & Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " AND tpCalculo = " & dadosSelecaoFuncionario.tpCalculo
            glbSQL = glbSQL & " AND sqHabilitacao = " & dadosSelecaoFuncionario.SqCalculo

            ' If the recordset cannot be opened, the stored payment date keeps its previous value.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SOMENTE_LEITURA, glbPlataforma, rdoFicha) Then Exit Sub

            If Not rdoFicha.EOF Then
                ' The query is DISTINCT, so more than one row means the ficha entries have
                ' conflicting payment dates and none is printed. With no rows the field is left
                ' unchanged.
                If rdoFicha.RecordCount > 1 Then
                    supSMsgBox("Existe mais de uma data de pagamento para a seleção. O campo Data de Pagamento da Ficha não será impresso.", vbInformation)
                    glfDataPagamento_Totalizador = ""
                Else
                    glfDataPagamento_Totalizador = rdoFicha("dtPagamento").Value
                End If
            End If
            rdoFicha.Close()
        Catch pErro As Exception
            supTrataErro(Err(), Nothing)
        End Try
        'Busca a Data de pagamento independentemente do top 1 da sql..... Mas considerando a data da ficha
    End Sub

    Public Sub txtdsArquivo_Leave()
        Try
            supValidaCampo(txtdsArquivo)
            Exit Sub
        Catch pErro As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub HabilitaCampos(ByVal parHabilita As Boolean)
        cboTipoCalculo.Enabled = parHabilita
        cboSqHabilitacao.Enabled = parHabilita
        chkAgrupaTipoCalculo13NaoTransita.Enabled = parHabilita
        chkAgrupaTipoCalculoRescisaoNaoTransita.Enabled = parHabilita
        chkAcumularValoresPorPessoa.Enabled = parHabilita

        HabilitaDesabilitaOpcoesConformeFormatoSaida()
    End Sub

    Public Sub cbFormatoSaida_SelectedIndexChanged(sender As Object, e As EventArgs)
        Dim nomeArquivo As String
        Dim nomeArquivoSemExtensao As String

        nomeArquivo = txtdsArquivo.Text.Trim()

        If String.IsNullOrEmpty(nomeArquivo) And ArquivoDeSaidaSemNome = False Then
            'Nenhuma alteração no formato de saída, não ha nome de arquivo para transformar.
            Exit Sub
        ElseIf ArquivoDeSaidaSemNome = True Then
            ' An unnamed output is built from the format code plus 10000, so code 25 gives
            ' "GpRel10025".
            nomeArquivoSemExtensao = String.Format("GpRel{0}", Val(mskCdFormatacao.Text) + 10000)
        Else
            ' Drops the last four characters, which are expected to be an extension such as
            ' ".txt".
            nomeArquivoSemExtensao = nomeArquivo.Remove(nomeArquivo.Length - 4, 4)
        End If

        If cbFormatoSaida.Text = FORMATO_SAIDA_TXT Then
            ' An unnamed text output keeps the field empty, which makes ImprimeLinha send lines to
            ' the printer instead of a file.
            If ArquivoDeSaidaSemNome = True Then
                txtdsArquivo.Text = String.Empty
            Else
                txtdsArquivo.Text = String.Format("{0}.txt", nomeArquivoSemExtensao)
            End If
        Else
            ' Every format other than text becomes .xls and clears the one-eighth and
            ' no-line-break options, which apply only to text.
            txtdsArquivo.Text = String.Format("{0}.xls", nomeArquivoSemExtensao)
            chkUmOitavo.Checked = False
            chkSemEnter.Checked = False
        End If

        HabilitaDesabilitaOpcoesConformeFormatoSaida()
    End Sub

    Private Sub HabilitaDesabilitaOpcoesConformeFormatoSaida()
        ' These two options are available only for text output.
        chkUmOitavo.Enabled = cbFormatoSaida.Text <> FORMATO_SAIDA_XLS
        chkSemEnter.Enabled = chkUmOitavo.Enabled
    End Sub

    Private Function RecuperarDiretorio() As String
        ' Company folder under the application path, named "000" followed by the company code,
        ' created on first use.
        Dim diretorio As String = String.Format("{0}\000{1}", App6.Path, modComum.glbCdEmpresa)

        If IO.Directory.Exists(diretorio) = False Then
            IO.Directory.CreateDirectory(diretorio)
        End If

        Return diretorio
    End Function

    Private Sub MontaLinha(ByRef linha As String, conteudo As String, tamanho As Short, alinhamento As String, posicao As Short)
        ' In spreadsheet mode the size, alignment and position are ignored and each piece goes
        ' into the next column of the current row.
        If saidaXLS = True Then
            supXLSImprimeCelula(conteudo, nrLinhaXLS, nrColunaXLS)
            nrColunaXLS += 1
        Else
            'Chamada original do programa
            supMontaLinha(linha, conteudo, tamanho, alinhamento, posicao)
        End If
    End Sub

    ''' <summary>
    ''' Spreadsheet mode only advances to column 1 of the next row. File mode writes the accumulated
    ''' locLinha field rather than the linha argument. Printer mode uses the arguments.
    ''' </summary>
    Private Sub ImprimeLinha(Optional executarSupImprimeLinha As Boolean = True, Optional linha As String = "", Optional parametro As String = "")
        If saidaXLS = True Then
            nrLinhaXLS += 1
            nrColunaXLS = 1
        Else
            If txtdsArquivo.Text <> "" Then 'Saida em arquivo
                If chkSemEnter.Value <> 0 Then
                    'Opção de imprimir tudo em uma linha sem quebra entre os itens
                    Call TiraEnterGerador()
                    ' Without line breaks the trimmed line is appended directly, so items run
                    ' together.
                    FilePrint6(locArquivoSaida, Trim(locLinha))
                Else
                    'Chamada original do programa
                    FilePrintLine6(locArquivoSaida, locLinha)
                End If
            Else
                If executarSupImprimeLinha Then
                    supImprimeLinha(linha, parametro)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes a whole line of content into column 1 of the spreadsheet, or straight to the output
    ''' file.
    ''' </summary>
    Private Sub ImprimeLinha(conteudo As String, Optional somenteSemEnter As Boolean = False)
        If saidaXLS = True Then
            supXLSImprimeCelula(conteudo, nrLinhaXLS, 1)
            nrLinhaXLS += 1
        Else
            ' With somenteSemEnter set, the line is written only when line breaks are on, and it
            ' is skipped entirely in no-break mode.
            If somenteSemEnter And Not chkSemEnter.Value Then
                FilePrintLine6(locArquivoSaida, conteudo)
            ElseIf Not somenteSemEnter And chkSemEnter.Value Then
                FilePrint6(locArquivoSaida, conteudo)
            ElseIf Not somenteSemEnter Then
                FilePrintLine6(locArquivoSaida, conteudo)
            End If
        End If
    End Sub

    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    ' Controles da tela

    Friend Structure typCampos
        Public name As String
        Public type As String
    End Structure

End Class
