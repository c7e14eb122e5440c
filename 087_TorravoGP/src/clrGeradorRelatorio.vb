' Holds the state of a report generator controller and, here, the load step that fills a temporary
' sort table. AccessCarga walks the records in ArraySnapshot(0) and re-reads each employee's
' person, job and lotacao data. It writes one sort row per record into locTabelaTemp, then loads
' the detail snapshot with CarregaSnapshot. It then calls AccessMontaInsert once, or once per
' occurrence, depending on locinRepeteRegistro. The class fields carry state between these steps,
' such as the repeat counter and the work and temporary table names, and glbRelatorioCancelado
' stops the load early.
Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports VBLibrary

Partial Public Class clrGeradorRelatorio
    Inherits SUControlador

    Private locNivelCabecalho As Short
    Private locValor As Double
    Private locContaPagina As Short
    Private locContaRodape As Short
    Private nrRegCabecalho As Short
    Private nrRegDetalhe As Short
    Private nrRegRodape As Short
    Private locDataSistema As Object
    Private snpGeradorCabecalho As DAORecordset
    Private snpGerador As DAORecordset
    Private snpGeradorCampo As DAORecordset
    Private snpControleQuebra As DAORecordset
    Private locNroSequencial As Double
    Private locNroSequencialParcial As Double
    Private locNroSequencialRegistro As Double
    ''' <summary>
    ''' x and Y are stored as Short, so they hold values from -32768 to 32767.
    ''' </summary>
    Private x As Short, Y As Short
    Private locTipoCalculo As Short
    Private locTemQuebraCabecalho As Short
    Private locTotalizaPorCampo As Short
    Private locNrocampoTotalizador As Short
    Private locRecordCount As Short
    Private locIndNivel As Short
    Private locImprimeCabecalho As Short
    Private locCdCargoAnterior As Short
    Private locVlrTotalCargo As Double
    Private locSaltarDePagina As Short
    Private locQuebrouCargo As Short
    Private locImprimeTotal As Short
    Private locTabelaWork As Object
    Private locTabelaTemp As Object
    Private locData As Object
    Private LocTamanhoMascara As Short
    Private LocIndexFolhaMensal As Short
    Private locParametrosImpressoraPadrao() As SULibrary.typDEVMODE
    Private locTabNiveis() As GlbTotaisGerador
    Private locTotalQuebraCampo() As GlbTotaisGerador
    Private ArrayCabecalho() As glbGerador
    Private ArrayDetalhe() As glbGerador
    Private ArrayWork() As glbGerador
    Private ArrayRodape() As glbGerador
    Private ArrayQuebraCampo() As typQualquer
    Private locTemConteudo As Short
    Private locArquivoSaida As Short
    ''' <summary>
    ''' Holds the current occurrence number, from 1 upward, while AccessMontaInsert runs for a
    ''' record; AccessCarga sets it before each call.
    ''' </summary>
    Private locContaRepete As Short
    Private locContaCabecalho As Short ' quantidade de linhas no cabecalho
    Private locSelecionou As Short
    Private locXml As Boolean ' se saida do relatorio for xml

    'Variaveis utilziadas quando sai na frmatação XLS
    Private saidaXLS As Boolean 'Sinalizador de sida em XLS
    Private nrLinhaXLS As Integer 'Armazeno a linha corrente na planilha Excel
    Private nrColunaXLS As Integer 'Armazeno a coluna corrente na planilha Excel

    Private locUtilizarSP As Boolean 'sql server

    Private glfTemVerba611_Totalizador As Boolean
    Private glfIndiceVerba611_Totalizador As Short

    Private ArquivoDeSaidaSemNome As Boolean

    ''' <summary>
    ''' Display texts for the output formats, kept as constants so each format is named in one
    ''' place.
    ''' </summary>
    Private Const FORMATO_SAIDA_TXT As String = "Arquivo de Texto (.txt)"
    Private Const FORMATO_SAIDA_XLS As String = "Planilha do Excel (.xls)"
    Private Const FORMATO_SAIDA_XML As String = "Arquivo XML (.xml)"

    Friend WithEvents pnlAviso As SUControls.SUSSPanel

    Private Sub AccessCarga()
        'ALTERADO EM: 12/09/2007
        Dim locContaRegistroArquivo As Double

        ' Counts the records read; its value becomes the NroReg of each sort row and the progress
        ' count in the panel.
        locContaRegistroArquivo = 0

        locSQL = ""
        Do While Not ArraySnapshot(0).EOF
            ' Lets pending UI events run on each record so a cancel request can set
            ' glbRelatorioCancelado before the check below.
            VB6Methods.DoEvents6()
            If glbRelatorioCancelado = True Then
                Exit Do
            End If

            locContaRegistroArquivo = locContaRegistroArquivo + 1

            If supAmbienteDesktop() Then
                ' The panel is only updated on the desktop, so other environments load without
                ' progress text.
                pnlAviso.Caption = "Aguarde... Classificando. (" & CStr(locContaRegistroArquivo) & " de " & ArraySnapshot(0).RecordCount & ")"
            End If


            'ALTERADO EM:28/08/2006 atravez do sistema de chamados.
            glbSQL = "Select Pessoa.*, Pessoa.cdPessoa as Pessoa,"
            glbSQL = glbSQL & "Funcionario.*, Funcionario.cdCargo as cargo, "
            glbSQL = glbSQL & " Lotacao.cdOrganograma, "
            glbSQL = glbSQL & " Lotacao.CdLotacao "
            glbSQL = glbSQL & " FROM Funcionario, Pessoa , Lotacao "
            ' When cdOrganograma is above 100, lotacao comes from the TMPSELECAOMATRICULAQUEBRA
            ' selection table instead of the employee's cdLocal.
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                glbSQL = glbSQL & ",TMPSELECAOMATRICULAQUEBRA"
            End If
            glbSQL = glbSQL & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
            ' cdMatricula and sqContrato are concatenated without quotes, so they are expected to
            ' be numeric.
            glbSQL = glbSQL & " and (Funcionario.cdMatricula = " & ArraySnapshot(0)("cdMatricula").Value
            glbSQL = glbSQL & " and  Funcionario.sqContrato = " & ArraySnapshot(0)("Sqcontrato").Value & ")"
            glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                ' str() on both sides compares cdLotacao and cdLotacaoQuebra as text, so the join
                ' does not depend on both columns having the same type.
                glbSQL = glbSQL & " AND str(Lotacao.cdLotacao) = str(TMPSELECAOMATRICULAQUEBRA.cdLotacaoQuebra)"
            Else
                glbSQL = glbSQL & " AND Funcionario.cdLocal = Lotacao.cdLocal"
            End If

            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                ' Restricts the selection table to rows of the current user (cdUsuario and
                ' nrUsuario) and to the same matricula and contract.
                glbSQL = glbSQL & " and (cdMatriculaTMP = cdMatricula"
                glbSQL = glbSQL & " and sqContratoTMP = sqContrato"
                glbSQL = glbSQL & " and cdUsuario =" & glbCdUsuario
                glbSQL = glbSQL & " and nrUsuario =" & glbNrUsuario & ")"
            End If


            ' Not of the return equals 0 only when supCreateRecordset returns True (-1), so this
            ' branch runs on success; the query result is written into ArraySnapshot(0).
            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.gRsSomenteLeitura, glbPlataforma, ArraySnapshot(0))) = 0 Then
                If ArraySnapshot(0).EOF Then
                    ArraySnapshot(0).Close()
                Else

                    'Para  ordenar a temporaria work
                    locSQL = "INSERT INTO " & locTabelaTemp & "("
                    locSQL = locSQL & "cdOrganograma,"
                    locSQL = locSQL & "cdLotacao,"
                    locSQL = locSQL & "cdMatricula,"
                    locSQL = locSQL & "sqContrato,"

                    locSQL = locSQL & "cdCargo,"
                    locSQL = locSQL & "nmFuncionario,"

                    locSQL = locSQL & "NroReg"
                    locSQL = locSQL & ") Values ("
                    locSQL = locSQL & ArraySnapshot(0).Fields("cdOrganograma").Value & ","
                    ' cdLotacao is quoted as text, while the other keys are inserted as numbers.
                    locSQL = locSQL & "'" & ArraySnapshot(0).Fields("cdLotacao").Value & "'" & ","
                    locSQL = locSQL & ArraySnapshot(0).Fields("cdMatricula").Value & ","
                    locSQL = locSQL & ArraySnapshot(0).Fields("sqContrato").Value & ","

                    locSQL = locSQL & ArraySnapshot(0).Fields("cdCargo").Value & ","
                    ' The name is passed through supDuplicaAspas before it is wrapped in double
                    ' quotes, so quotes inside the name do not end the literal early.
                    locSQL = locSQL & """" & supDuplicaAspas(CStr(ArraySnapshot(0).Fields("nmFuncionario").Value)) & """" & ","

                    ' NroReg keeps the order in which records were read, so the temporary table
                    ' can be sorted by it later.
                    locSQL = locSQL & locContaRegistroArquivo
                    locSQL = locSQL & ")"

                    If (Not supCreateRecordset(locSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.gRsComandoSQL, glbPlataforma)) = 0 Then
                    Else
                        ' A failed insert cancels the whole report and leaves at once, without
                        ' reaching the Close after the loop.
                        glbRelatorioCancelado = True
                        Exit Sub
                    End If

                    ' Reset so that CarregaSnapshot can set the highest occurrence count for this
                    ' record; if it stays 0, the "D" branch inserts nothing.
                    glbMaiorOcorrencia = 0
                    CarregaSnapshot(0, -1, dadosSelecaoFuncionario) 'Durante a carga ja monta o snapshot para a WORK

                    ' In "D" mode, one insert is made per occurrence: with glbMaiorOcorrencia = 3,
                    ' locContaRepete takes 1, 2 and 3, and 4 ends the loop.
                    If locinRepeteRegistro = "D" Then
                        locContaRepete = 0
                        Do
                            locContaRepete = locContaRepete + 1
                            If locContaRepete > glbMaiorOcorrencia Then
                                Exit Do
                            End If
                            AccessMontaInsert(locContaRegistroArquivo)
                        Loop
                    Else
                        ' In any other mode, exactly one insert is made, with occurrence 1.
                        locContaRepete = 1
                        AccessMontaInsert(locContaRegistroArquivo)
                    End If
                End If
            End If

            ArraySnapshot(0).MoveNext()
            ' Closes the per-record snapshots after each record, so the next iteration starts
            ' without them.
            FechaSnapshot()
        Loop

        ' Reached both at end of data and after a cancel through Exit Do.
        ArraySnapshot(0).Close()
    End Sub
End Class
