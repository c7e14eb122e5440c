' Writes fixed-width text records to an already open output file and handles the form's
' file-picker and button-bar events. The complement routine reads payroll rows for the competence
' period, joined to employee and person data. It writes one record per distinct matricula and
' contract pair, adding the first matching legal act and an observation text. The responsible
' routine writes one record from the installation table. Both routines build the line in
' LocRegistro, call TiraEnter and print to file number 1, so that file must be open before either
' runs.
Option Explicit

Imports SULibrary
Imports VBLibrary

Partial Public Class clrGeraTCESPSISCAA
    Inherits SULibrary.SUControlador


    '
    '
    '

    Private Sub subGeraComplementoPensionistas()
        Dim locComplemento As String
        locComplemento = ""
        ' Dates are written as MM/DD/YYYY between # signs, the date-literal form this SQL dialect
        ' expects, regardless of the locale's day-first order.
        glbSQL = "SELECT FichaFinanceira.cdMatricula, FichaFinanceira.sqContrato, FichaFinanceira.vlMensal, Funcionario.cdPessoa, Funcionario.dtAdmissao,Pessoa.cdPessoa, Pessoa.NmFuncionario, Pessoa.nrPIS "
        glbSQL = glbSQL & " FROM FichaFinanceira, Funcionario, Pessoa "
        glbSQL = glbSQL & " where (FichaFinanceira.DtCompetencia Between #" & VB6Methods.Format6(locDtCompetencia, "MM/DD/YYYY", 0, 0) & "# and #" & VB6Methods.Format6(locDtCompetenciaFinal, "MM/DD/YYYY", 0, 0) & "#)"
        ' Only verbas listed in TCSPSISVERBAS with CDTIPO 2 are included, so an employee without
        ' such a verba in the period gets no record.
        glbSQL = glbSQL & " AND FichaFinanceira.cdVerba in (SELECT CDVERBA FROM TCSPSISVERBAS WHERE CDTIPO = 2)"
        glbSQL = glbSQL & " AND FichaFinanceira.cdMatricula =  Funcionario.cdMatricula  "
        glbSQL = glbSQL & " AND FichaFinanceira.sqContrato = Funcionario.sqContrato"
        glbSQL = glbSQL & " AND Funcionario.cdPessoa = Pessoa.cdPessoa"
        ' Sorting by matricula and contract keeps each employee's rows adjacent, which the change
        ' check below depends on to emit one record per employee.
        glbSQL = glbSQL & " ORDER BY FichaFinanceira.cdMatricula, FichaFinanceira.sqContrato"

        ' If the recordset cannot be opened, the routine returns without writing anything.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tdDenyWrite, glbPlataforma, snpVerbasComplemento) Then Exit Sub
        Do While Not snpVerbasComplemento.EOF


            ' The key joins both values as text, for example matricula 123 and contract 1 give
            ' "1231".
            locMatricula = snpVerbasComplemento("cdMatricula").Value & snpVerbasComplemento("Sqcontrato").Value
            ' Only the first row of each key writes a record, and the remaining rows of the same
            ' employee are skipped.
            If locMatricula <> locMatriculaAnt Then

                LocRegistro = "5"
                LocRegistro = LocRegistro & "2"
                ' The name is cut to 60 characters, upper-cased and right-padded, so a
                ' 10-character name gets 50 trailing spaces and the field stays 60 wide.
                LocRegistro = LocRegistro & UCase(Mid(snpVerbasComplemento("nmFuncionario").Value, 1, 60) &
                    Space(60 - VB6Methods.Len6(Mid(snpVerbasComplemento("nmFuncionario").Value, 1, 60))))
                ' PIS is zero-padded to 11 digits, and the admission date is written day first.
                LocRegistro = LocRegistro & VB6Methods.Format6(snpVerbasComplemento("nrPis").Value, "00000000000", 0, 0)
                LocRegistro = LocRegistro & VB6Methods.Format6(snpVerbasComplemento("dtAdmissao").Value, "DD/MM/YYYY", 0, 0)

                glbSQL = "Select MovimentoAtoLegal.cdFundamentacaoLegal, MovimentoAtoLegal.dtInicioValidade,"
                glbSQL = glbSQL & " MovimentoAtoLegal.dtAnoDocumentoLegal, MovimentoAtoLegal.NrDocumentoLegal,  "
                glbSQL = glbSQL & " documentolegal.nrProtocolo "
                glbSQL = glbSQL & " FROM MovimentoAtoLegal, documentoLegal"
                glbSQL = glbSQL & " WHERE"
                glbSQL = glbSQL & " MovimentoAtoLegal.cdMatricula = " & snpVerbasComplemento("cdMatricula").Value
                glbSQL = glbSQL & " AND MovimentoAtoLegal.sqContrato = " & snpVerbasComplemento("Sqcontrato").Value
                glbSQL = glbSQL & " AND MovimentoAtoLegal.dtAnoDocumentoLegal = documentoLegal.dtAnoDocumentoLegal"
                glbSQL = glbSQL & " AND MovimentoAtoLegal.nrDocumentoLegal = documentoLegal.nrDocumentoLegal"
                ' Only the first matching legal act row is used when several exist for the
                ' contract.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tdDenyWrite, glbPlataforma, snpAtoLegal) Then Exit Sub
                If Not snpAtoLegal.EOF Then
                    LocRegistro = LocRegistro & "P"
                    'verifica a descricao do ato legal no cadastro de Descrição de Ato Legal
                    locDescricaoAto = BuscaDescricao _
                                      ("FundamentacaoLegal",
                                       snpAtoLegal("cdFundamentacaoLegal").Value,
                                       "cdFundamentacaoLegal",
                                       "dsFundamentacaoLegal",
                                       "")
                    LocRegistro = LocRegistro & Mid(locDescricaoAto, 1, 60) & Space(60 - VB6Methods.Len6(Mid(locDescricaoAto, 1, 60)))
                    ' Number 7 gives "0007/", then four year digits and 21 spaces, which is 30
                    ' characters and matches the 30 blanks of the empty branch.
                    LocRegistro = LocRegistro & VB6Methods.Format6(snpAtoLegal("NrDocumentoLegal").Value, "0000", 0, 0) & "/" & snpAtoLegal("DtAnoDocumentoLegal").Value & Space(21)
                    LocRegistro = LocRegistro & VB6Methods.Format6(snpAtoLegal("nrProtocolo").Value, "000000000", 0, 0)
                Else
                    ' With no legal act, the same layout is kept using blanks and nine zeros, so
                    ' later columns stay aligned.
                    LocRegistro = LocRegistro & "P"
                    LocRegistro = LocRegistro & Space(60)
                    LocRegistro = LocRegistro & Space(30)
                    LocRegistro = LocRegistro & "000000000"
                End If

                ' The observation is cut or padded to exactly 50 characters, and an empty result
                ' becomes 50 spaces.
                locComplemento = BuscaObservacao(5, snpVerbasComplemento("cdMatricula").Value, snpVerbasComplemento("Sqcontrato").Value)
                If locComplemento <> "" Then
                    LocRegistro = LocRegistro & Mid(locComplemento, 1, 50) & Space(50 - VB6Methods.Len6(Mid(locComplemento, 1, 50)))
                Else
                    LocRegistro = LocRegistro & Space(50)
                End If

                ' The act recordset is closed on each pass because it is reopened for the next
                ' employee.
                snpAtoLegal.Close()
                TiraEnter()
                VB6FileMethods.FilePrintLine6(1, LocRegistro)
                ' The key is saved only after writing, so later rows with the same key are
                ' recognised as repeats.
                locMatriculaAnt = snpVerbasComplemento("cdMatricula").Value & snpVerbasComplemento("Sqcontrato").Value

            End If


            snpVerbasComplemento.MoveNext()
        Loop

        snpVerbasComplemento.Close()
    End Sub

    Private Sub subGeraResponsavel(cdModeloPlanilha As Short, cdTipoRegistro As Short)

        glbSQL = "Select * "
        glbSQL = glbSQL & " FROM TCSPSISInstalacao"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tdDenyWrite, glbPlataforma, snpWork) Then Exit Sub


        If snpWork.EOF = False Then
            ' The two numeric parameters are appended as text, followed by the competence exactly
            ' as typed in the masked box.
            LocRegistro = cdModeloPlanilha
            LocRegistro = LocRegistro & cdTipoRegistro
            LocRegistro = LocRegistro & mskdtCompetencia.Text
            LocRegistro = LocRegistro & Mid(snpWork("nmResponsavelInformacao").Value, 1, 40) &
                Space(40 - VB6Methods.Len6(Mid(snpWork("nmResponsavelInformacao").Value, 1, 40)))
            LocRegistro = LocRegistro & Mid(snpWork("nmResponsavelGeracao").Value, 1, 40) &
                Space(40 - VB6Methods.Len6(Mid(snpWork("nmResponsavelGeracao").Value, 1, 40)))
        Else
            LocRegistro = cdModeloPlanilha
            LocRegistro = LocRegistro & cdTipoRegistro
            LocRegistro = LocRegistro & mskdtCompetencia.Text
            LocRegistro = LocRegistro & Space(40)
            LocRegistro = LocRegistro & Space(40)
        End If
        TiraEnter()
        VB6FileMethods.FilePrintLine6(1, LocRegistro)

    End Sub


    Public Sub txtNMArquivoIntegracao_ButtonClick()

        Dim iFlags As Integer
        Dim sExt As String
        Dim sFileName As String
        Dim sTitle As String
        Dim tdFilterIndex As Short
        Dim sFiltro As String

        Try
            VB6Methods.DoEvents6()

            iFlags = 2048
            sExt = "TXT"
            sFileName = "TCSPSISC.TXT"
            locTxtNomeArq = "TCSPSISC"
            sTitle = "Nome do Arquivo para Integração TCE SISCAA"
            tdFilterIndex = 1
            sFiltro = "Arq. p/Integração TCE (*.TXT)"
            Dim sCD As Short = 1

            ' On cancel or failure the box is cleared; otherwise it takes the path chosen in the
            ' cmd dialog.
            If Not Seleciona_Arquivo(iFlags, sExt, sFileName, sTitle, tdFilterIndex, sFiltro, sCD) Then
                txtNMArquivoIntegracao.Clear()
            Else
                txtNMArquivoIntegracao.Text = cmd.FileName
            End If
            ' Focus is returned to the box, then a TAB keystroke moves it on to the next control.
            supVoltaCampo(txtNMArquivoIntegracao)
            SendKeys("{TAB}", False)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Routes button-bar events by name, and names other than the three listed are ignored; errors
    ''' are shown as a message with style 16.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(parEvento As String)
        Try
            Select Case parEvento
                Case "Seleciona"

                    cmdSeleciona_Click()
                Case "Cancela"

                    cmdCancela_Click()
                Case "Gera"

                    sbbButtonBar_Grava()
            End Select

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub
    Private Sub cmdCancela_Click()
        Try
            ' -1 is the Visual Basic value of True, used here to mark a cancellation request.
            loccancela = -1
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
