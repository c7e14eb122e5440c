' Windows form that produces a text output file from payroll data. AbreArquivo resolves the target
' path and opens the output file and an auxiliary file. The Busca functions look up neighbourhood
' names, salary bands, functions, lotação codes and salary history for the records being written.
' Every lookup builds its SQL in the shared glbSQL string and opens it against the company
' database with supCreateRecordset, so each query overwrites the previous text. The class-level
' fields carry state between routines: snpFuncionario must already point at the current employee,
' and later writes need the file number that AbreArquivo returns.
#Region "IMPORTS"

Imports SULibrary
Imports VBLibrary
Imports System.IO
Imports GP.Comum
Imports SUControls
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

#End Region

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmMANADGeracao
    Inherits frmBase

#Region "Propriedades"

    ''' <summary>
    ''' Control-array wrapper for the form's frame controls, indexed like a VB6 control array.
    ''' </summary>
    Public Frame3D1 As VBLibrary.VB6ControlArray(Of SUControls.SUFrame)


#End Region

#Region "Declarações"

    Private dadosSelecaoFuncionario As Seleciona

    Dim SnpWorkDecimo As VBLibrary.DAORecordset
    ''' <summary>
    ''' Shared employee recordset; BuscaHistoricoSalarial reads its dtRescisao column, so it must be
    ''' positioned on the employee being processed when that function runs.
    ''' </summary>
    Dim snpFuncionario As VBLibrary.DAORecordset
    Dim snpWk As VBLibrary.DAORecordset
    Dim snpFicha As VBLibrary.DAORecordset
    Dim snpFichaFinanceira As VBLibrary.DAORecordset
    Dim snpIncidencia13 As VBLibrary.DAORecordset
    Dim snpWorkManard As VBLibrary.DAORecordset
    ''' <summary>
    ''' Kept at class level for BuscaDescricaoBairro, which reopens and closes it on every call.
    ''' </summary>
    Dim snpBairro As VBLibrary.DAORecordset

    Dim snpWork2 As VBLibrary.DAORecordset
    Dim snpInstalManardVerbas As VBLibrary.DAORecordset

    Dim snpWorkRubricasContab As VBLibrary.DAORecordset
    Dim snpParametros As VBLibrary.DAORecordset

    Dim locNivelCabecalho As Short


    Dim locTabelaWork As String ' nome da tabela work

    ' rotinas de manipulação dos arquivos

    Dim locNumeroArquivo As Short
    Dim locNomeArquivo As String



    Dim locRegistro As String
    Dim LocRegistro_250 As String
    Dim LocRegistro_300 As String
    Dim LocRegistro_050() As String
    Dim LocRegistro_W As String
    ''' <summary>
    ''' Output directory; AbreArquivo defaults it to the current directory when empty and leaves it
    ''' holding only the directory part of the final path, ending in a backslash.
    ''' </summary>
    Dim LocNmDiretorio As String
    ''' <summary>
    ''' Set by AbreArquivo to the full path of the opened output file.
    ''' </summary>
    Dim locNmArquivo As String
    Dim LocTemErro
    Dim LocInExiste As Short

    ' rotinas utilizadas para a manipulação da interface windows (trabalho)

    Dim LocMascara As String
    Dim LocTamanhoMascara As Short
    Dim locContador As Short
    Dim loccancela As Boolean
    Dim LocNomeTabela As String
    Dim LocTotalReg As Double
    Dim locinQuebra As Short

    ''' <summary>
    ''' Output file name; AbreArquivo uses ArqManard.txt when it is empty and appends .txt when the
    ''' path lacks that extension, and both changes persist to later calls.
    ''' </summary>
    Dim locTxtNomeArq As String
    Dim locSelecionou As Short
    Dim LocNivel As Short

    Dim x As Double

    Dim LocVlDepIR As Double
    Dim LocVlDepSF As Double
    Dim LocBaseIRRF As Double
    Dim LocBasePS As Double
    Dim LocVlVerba As Double
    Dim LocBasePSAnt As Double

    Dim locTransita13Folha, LocFeriasPagaJuntoFolha As Object
    Dim locTpCalculo As Short


    Dim LocSeparador As VB6FixedString
    Dim LocInTransfer As String
    Dim LocDtInicio As String
    Dim LocDtFim As String


    ' variáveis de verbas

    Dim LocVerbasFicha() As String

    Dim loccdVerba As Short


    ' variáveis da pesquisa

    Dim locNroArquivo As Short
    Dim locRetorno As Short
    Dim locDrive As String

    ' acumuladores da conferencia

    Dim locprivez As Boolean
    Dim locDtControle As String
    Dim locMatriculaAnt As Double
    Dim locSeqAnt As Short



    ' variáveis de competencia

    Dim LocDtPagto As String
    Dim LocDtComp As String

    Dim LocDtCompAnt As String

    Dim locDia As String
    Dim locMes As String
    Dim LocAno As String
    Dim locData As String
    Dim LocNrInscricao As Double
    Dim LocTipoCategoria As String
    Dim locVerba As Short

    ''' <summary>
    ''' Line counters named after the output file's blocks and record types.
    ''' </summary>
    Dim locTotLinhasBloco0 As Double
    Dim LocTotLinhasBloco9 As Double
    Dim locTotLinhasBlocoI As Double
    Dim locTotLinhasBlocoL As Double
    Dim LocTotLinhasArquivo As Double
    Dim locTot0000 As Double
    Dim locTot0001 As Double
    Dim locTot0990 As Double
    Dim locTotK001 As Double
    Dim locTotK050 As Double
    Dim locTotK990 As Double
    Dim locTotK100 As Double
    Dim locTotK150 As Double
    Dim locTotK200 As Double
    Dim locTotK250 As Double
    Dim locTotK300 As Double
    Dim locTotI001 As Double
    Dim locTotI990 As Double
    Dim locTotL001 As Double
    Dim locTotL990 As Double
    Dim locTotContabilistas As Double
    Dim locTotResponsaveis As Double
    Dim locTot9001 As Double

    Dim locTot9900 As Double
    Dim locTot9990 As Double
    Dim locTot9999 As Double

    Dim locTotBloco9 As Double

    ' variáveis de transferencia da sicalc para pessoal

    Dim LocNaoTransitaComplementarFolha
    Dim LocNaoTransitaRescisao

    Dim locValor As Double
    Dim loctpCategoria As String

    ' verba atual 

    Dim locverbaant As Short

    ' variável utilizada para checar se a verba está nas bases do sesi ou irrf 

    Dim locinBaseIRRF As String
    Dim locinBasePS As String

    ' variável verbas de origem de férias

    Dim LocVerbaOrigemFerias() As Short
    Dim LocVerbaOrigemDecimo() As Short

    ' tratamento da data de rescisão e final periodo

    Dim locDataDe As Date
    Dim locDataAte As Date

    Dim LocTabelaEntidade As String
    Dim locEmiteRel As Boolean
    Dim snpTomador As VBLibrary.DAORecordset
    Dim locTotDuplicado As Double
    Dim LocLotacao As String
    Dim LocDtFimPeriodo As String
    Dim LocDtInicioPeriodo As String


    Dim LocNomeTabelaTransf As String
    Dim locTabelaWorkTranf
    Dim LocApontador As Short
    Dim locTransferido As Short


    ' data de inicio e término do trabalhador 

    Dim locDtInicioTrab As String
    Dim locdtFimTrab As String

    ' variáveis utilizadas para movimentação de dados

    Dim snpww As VBLibrary.DAORecordset
    Dim snpTransfer As VBLibrary.DAORecordset

    ' variáveis Work 

    Dim locTabelaWorkManad1 As String
    Dim locTabelaWorkVerbaIncidencia As String

    Dim LocDtDe As String
    Dim locDtAte As String
    Dim locDtControleDeAte As String
    ' parâmetros do relatório

    Dim locchave As VB6FixedString
    Dim locGeraAgrupado As Short
    Dim locEmpresaAtual As Short


    Dim locTabListaVerbas As String
    Dim locTabTipoFolha As String
    Dim locTabParams As String
    Dim locEmpresas() As Short

    Dim locTabWorkAgr As String
    Dim locTabWorkAgrAnt As String
    Dim locTabWorkAgrT As String
    Dim kEmp As Short
    Dim kCal As Short

    Dim locAuxVerba As String

    Dim locVerba1138 As Short
    Dim locVerba1139 As Short

    Dim locVerba1142 As Short
    Dim locVerba1143 As Short

    Dim glfTem13 As Boolean
    Dim locregfun As Double

    Dim snpOutros As VBLibrary.DAORecordset

    Dim LocCdLocalContabil As Short
    Dim LocinIntegracaoPadrao As Short
    Dim locMatricula As Short
    Dim LoccdOrganograma As Short
    Dim tpEmpresa As String
    Dim locVerbaAtual As Short
    Dim snpWorkEntidadePgto As VBLibrary.DAORecordset
    Dim locPassou As Boolean

    Dim locGerarK250_13_5 As Boolean
    Dim locGerarK250_13_2 As Boolean

#End Region

#Region "Funções"

    ''' <summary>
    ''' Builds the output path from LocNmDiretorio and locTxtNomeArq, shows it in txtNMArquivo,
    ''' deletes any existing file of that name and opens it for output on a free file number. It
    ''' returns that number, or -1 after a message when the directory does not exist or the open
    ''' fails. Errors are suppressed with On Error Resume Next, so a failed open is detected only by
    ''' testing Err.Number.
    ''' </summary>
    Private Function AbreArquivo(ByVal PArquivo) As Short

        Dim locArquivo As String
        Dim Resposta
        Dim x As Short
        Dim Fl As Short

        ' Preset to -1 so every early exit reports failure.
        AbreArquivo = -1

        On Error Resume Next

        Fl = VB6FileMethods.FreeFile6(0)

        If locTxtNomeArq = "" Then

            locTxtNomeArq = "ArqManard.txt"

        End If

        If LocNmDiretorio = "" Then

            LocNmDiretorio = VB6VariantMethods.CurDir6("")

        End If

        ' Inserts a backslash only when the directory lacks one, so both C:\Dados and C:\Dados\
        ' give C:\Dados\ArqManard.txt.
        If Strings.Right(LocNmDiretorio, 1) = "\" Then

            txtNMArquivo.Text = LocNmDiretorio & Trim(locTxtNomeArq)

        Else

            txtNMArquivo.Text = LocNmDiretorio & "\" & Trim(locTxtNomeArq)

        End If

        ' The test is case-insensitive and looks anywhere in the full path, so Saida.TXT keeps its
        ' name while Saida becomes Saida.txt.
        If InStr(1, txtNMArquivo.Text, ".txt", CompareMethod.Text) <= 0 Then

            locTxtNomeArq = locTxtNomeArq & ".txt"

        End If

        ' Rebuilt because the previous step may have changed locTxtNomeArq.
        If Strings.Right(LocNmDiretorio, 1) = "\" Then

            txtNMArquivo.Text = LocNmDiretorio & Trim(locTxtNomeArq)

        Else

            txtNMArquivo.Text = LocNmDiretorio & "\" & Trim(locTxtNomeArq)

        End If

        ' Reset before splitting; if the path holds no backslash, both keep this single space.
        LocNmDiretorio = " "
        locNmArquivo = " "

        ' Scans from the end, and InStr(x) finds the first backslash at or after x, so the first
        ' hit is the last backslash. For C:\Dados\a.txt the loop stops at x=9, giving directory
        ' C:\Dados\ and file a.txt.
        For x = VB6Methods.Len6(txtNMArquivo.Text) To 1 Step -1

            If InStr(x, txtNMArquivo.Text, "\", CompareMethod.Text) > 0 Then

                LocNmDiretorio = Mid(txtNMArquivo.Text, 1, InStr(x, txtNMArquivo.Text, "\", CompareMethod.Text))
                locNmArquivo = Mid(txtNMArquivo.Text, VB6Methods.Len6(LocNmDiretorio) + 1, VB6Methods.Len6(txtNMArquivo.Text))

                Exit For

            End If

        Next x

        ' política de diretório 

        If VB6Methods.Dir6(LocNmDiretorio, FileAttribute.Directory) = "" Then

            ' Dir6 with the Directory attribute returned an empty string, so the folder does not
            ' exist and nothing is deleted or created.
            supSMsgBox("O caminho informado é inválido.", vbExclamation)
            AbreArquivo = -1

            Exit Function

        End If



        ' excluir o arquivo ja criado

        locNmArquivo = txtNMArquivo.Text

        ' From here locNmArquivo holds the full path, not just the name; an existing file there is
        ' removed so output starts empty.
        If VB6Methods.Dir6(locNmArquivo, FileAttribute.Directory) <> "" Then

            Kill(locNmArquivo)

        End If


        ' Output mode creates the file for sequential writing on the number obtained from
        ' FreeFile6 at the start.
        VB6FileMethods.FileOpen6(Fl, locNmArquivo, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        ' Under On Error Resume Next, this check is the only place a failed open is reported.
        If Err.Number <> 0 Then

            supSMsgBox("Erro na Criação do Arquivo " & locNmArquivo, vbExclamation)
            AbreArquivo = -1

            Exit Function

        End If

        AbreArquivo = Fl

        On Error Resume Next

        ' kill manadaux

        Kill("ManadAux")
        ' ManadAux is recreated in the current working directory on fixed file number 2,
        ' regardless of the chosen folder; errors here are ignored and do not change the returned
        ' number.
        VB6FileMethods.FileOpen6(2, "ManadAux", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        Return AbreArquivo

    End Function

    ''' <summary>
    ''' Returns the nmBairro for the given country, state, municipality and neighbourhood codes,
    ''' which are written into the SQL unquoted, as numeric literals. Returns an empty string when
    ''' no row matches; if the recordset cannot be created, the String default Nothing is returned.
    ''' </summary>
    Public Function BuscaDescricaoBairro( _
                     ByVal parCdPais, _
                     ByVal parCdUF, _
                     ByVal parCdMunicipio, _
                     ByVal parCdBairro _
                    ) As String

        Dim locDescrBairro As String

        'Montando a pesquisa.
        glbSQL = "SELECT  nmBairro "
        glbSQL = glbSQL & " FROM Bairro "
        glbSQL = glbSQL & " Where"
        glbSQL = glbSQL & " cdPais = " & parCdPais
        glbSQL = glbSQL & " And cdUF = " & parCdUF
        glbSQL = glbSQL & " And cdMunicipio = " & parCdMunicipio
        glbSQL = glbSQL & " And cdBairro = " & parCdBairro

        'Criando o recordset.
        If supCreateRecordset(glbSQL, 0, _
                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                              TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpBairro) = True Then

            'Verificando se o recordset trouxe registros.
            If Not snpBairro.EOF Then

                'Carregando a variável de retorno da função.
                locDescrBairro = snpBairro("NmBairro").Value
            Else

                locDescrBairro = ""
            End If

            'Descarregando o recordset da memória.
            snpBairro.Close()
        End If

        Return locDescrBairro

    End Function

    ''' <summary>
    ''' Translates a salary structure, group and band sequence into its cdFaixaSalarial through
    ''' SalarioFaixa, reading only the first distinct code. Returns an empty string when nothing
    ''' matches or the query cannot be opened.
    ''' </summary>
    Private Function BuscaFaixa(ByVal PEstrutura, ByVal pGrupo, ByVal pFaixa) As String

        Dim snpFaixa As VBLibrary.DAORecordset
        Dim locCodFaixa As String

        locCodFaixa = ""

        If supCreateRecordset("select distinct cdFaixaSalarial from SalarioFaixa where cdEstruturaSalarial = " & PEstrutura & " and cdGrupoFaixaSalarial = " & pGrupo & " and nrSequenciaFaixa = " & pFaixa, 0, _
                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                              TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpFaixa) = True Then

            If Not snpFaixa.EOF Then

                locCodFaixa = snpFaixa("cdFaixaSalarial").Value
            End If

            snpFaixa.Close()
        End If

        Return locCodFaixa

    End Function

    ''' <summary>
    ''' Returns the cdFuncao linked to a lotação code in TCPR2OrgaoLotacao, or an empty string when
    ''' there is none. The code is quoted with its single quotes doubled, and concatenating with an
    ''' empty string turns a Null argument into an empty code.
    ''' </summary>
    Private Function BuscaFuncao(ByVal parCampo) As String

        Dim snpFunc As VBLibrary.DAORecordset

        BuscaFuncao = ""

        If supCreateRecordset("select distinct cdfuncao from TCPR2OrgaoLotacao where cdLotacao = '" & Replace(parCampo & "", "'", "''") & "'", 0, _
                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                              TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpFunc) = True Then

            If Not snpFunc.EOF Then

                BuscaFuncao = snpFunc("cdFuncao").Value

            End If

            snpFunc.Close()

        End If

    End Function

    ''' <summary>
    ''' Finds the lotação code an employee contract had at parData. The current cdLocal comes from
    ''' Funcionario; when parData is before glbDtRef, it is replaced by the cdLocalTransf of the
    ''' earliest transfer dated after parData that is not type E and has a nonzero local. That local
    ''' is then mapped to the Lotacao row of the main organogram. Returns an empty string whenever a
    ''' step finds nothing or the transfer query fails.
    ''' </summary>
    Private Function BuscaHistoricoLotacao(ByVal parMatricula, ByVal parContrato, ByVal parData) As String

        Dim snpHist As VBLibrary.DAORecordset
        Dim locPegaLocal As Object

        locPegaLocal = Nothing

        BuscaHistoricoLotacao = ""

        glbSQL = "SELECT cdLocal FROM Funcionario "
        glbSQL = glbSQL & " WHERE cdMatricula = " & parMatricula
        glbSQL = glbSQL & " and sqContrato = " & parContrato

        If supCreateRecordset(glbSQL, 0, _
                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                              TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpHist) = True Then

            If Not snpHist.EOF Then

                locPegaLocal = snpHist("cdlocal").Value

            End If

            snpHist.Close()

            ' Only dates earlier than glbDtRef consult the history; on or after that date the
            ' current local is used as it is.
            If VB6Methods.CDate6(parData) < VB6Methods.CDate6(glbDtRef) Then


                glbSQL = "SELECT cdLocalTransf FROM HistoricoLotacao "
                glbSQL = glbSQL & " WHERE cdMatricula = " & parMatricula
                glbSQL = glbSQL & " AND   sqContrato = " & parContrato

                glbSQL = glbSQL & " and   CdLocalTransf <> 0"

                ' Dates go in as #mm/dd/yyyy# literals, the Access/Jet SQL date form, independent
                ' of regional settings.
                glbSQL = glbSQL & " AND   dtTransferencia > #" & VB6Methods.Format6(VB6Methods.CDate6(parData), "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " AND   tpTransferencia <> " & Chr(34) & "E" & Chr(34) & " "
                ' Ascending order makes the first row, the only one read, the transfer closest
                ' after parData.
                glbSQL = glbSQL & " ORDER BY dtTransferencia"

                If supCreateRecordset(glbSQL, 0, _
                                      glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                      TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpHist) = True Then

                    If Not snpHist.EOF Then

                        locPegaLocal = snpHist("cdLocalTransf").Value

                    End If

                    snpHist.Close()

                Else

                    Exit Function

                End If

            End If

            glbSQL = "SELECT cdLotacao, NrNivel FROM Lotacao "
            glbSQL = glbSQL & " WHERE cdLocal = " & locPegaLocal
            glbSQL = glbSQL & " AND cdOrganograma = " & glbcdOrganogramaPrincipal
            ' Descending NrNivel makes the first row the one with the highest level number for
            ' that local.
            glbSQL = glbSQL & " ORDER BY NrNivel DESC"

            If supCreateRecordset(glbSQL, 0, _
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                  TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpHist) = True Then

                If Not snpHist.EOF Then

                    BuscaHistoricoLotacao = snpHist("cdLotacao").Value

                End If

                snpHist.Close()
            End If

        End If
    End Function

    ''' <summary>
    ''' Returns the salary band code for the contract at LocDtCompetencia and sets PValor to the
    ''' salary. It uses the latest non-simulated history row dated up to that competence: with a
    ''' structure and group, it returns BuscaFaixa's code and vlSalarioFaixa; otherwise it returns
    ''' ten dashes and vlSalario. With no history row, it falls back to verba 1198 in
    ''' FichaFinanceira for tpCalculo 9, then for tpCalculo 1 if the employee has a termination
    ''' date. When neither query has a row, PValor is 0.
    ''' </summary>
    Private Function BuscaHistoricoSalarial(ByVal PMatricula, ByVal pSqContrato, ByRef PValor) As String

        Dim snpHistSalarial As VBLibrary.DAORecordset
        Dim locBuscaSalario As String

        locBuscaSalario = ""

        glbSQL = "SELECT TOP 1 * FROM HistoricoSalarial"
        glbSQL = glbSQL & " WHERE cdMatricula = " & PMatricula
        glbSQL = glbSQL & " AND sqContrato =" & pSqContrato
        glbSQL = glbSQL & " AND inSimulado = 0 AND inMovtoFuncao = 0"
        glbSQL = glbSQL & " AND dtHistorico <= #" & VB6Methods.Format6(LocDtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " ORDER BY DtHistorico DESC"

        If supCreateRecordset(glbSQL, 0, _
                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                              TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpHistSalarial) = True Then

            If Not snpHistSalarial.EOF Then
                ' Both codes must be positive for the band lookup; a row with only one of them is
                ' treated as a plain salary.
                If snpHistSalarial("cdEstruturaSalarial").Value > 0 And snpHistSalarial("cdGrupoFaixaSalarial").Value > 0 Then
                    locBuscaSalario = BuscaFaixa(snpHistSalarial("cdEstruturaSalarial").Value, snpHistSalarial("cdGrupoFaixaSalarial").Value, snpHistSalarial("nrSequenciaFaixa").Value)
                    PValor = snpHistSalarial("vlSalarioFaixa").Value
                Else
                    locBuscaSalario = "----------"
                    PValor = snpHistSalarial("vlSalario").Value
                End If
            Else
                ' Closed before the variable is reused for the FichaFinanceira query.
                snpHistSalarial.Close()

                glbSQL = "SELECT TOP 1 vlIntegral FROM FichaFinanceira"
                glbSQL = glbSQL & " WHERE cdMatricula = " & PMatricula
                glbSQL = glbSQL & " AND sqContrato =" & pSqContrato
                glbSQL = glbSQL & " AND cdVerba = 1198"
                glbSQL = glbSQL & " AND tpCalculo = 9"
                glbSQL = glbSQL & " AND dtCompetencia = #" & VB6Methods.Format6(LocDtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " ORDER BY cdVerba DESC"

                If supCreateRecordset(glbSQL, 0, _
                                      glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                      TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpHistSalarial) = True Then

                    If snpHistSalarial.EOF Then
                        ' Only when the shared snpFuncionario has a dtRescisao is calculation type
                        ' 1 tried as well.
                        If Not IsNull(snpFuncionario("dtRescisao").Value) Then

                            snpHistSalarial.Close()

                            glbSQL = "SELECT TOP 1 vlIntegral FROM FichaFinanceira"
                            glbSQL = glbSQL & " WHERE cdMatricula = " & PMatricula
                            glbSQL = glbSQL & " AND sqContrato =" & pSqContrato
                            glbSQL = glbSQL & " AND cdVerba = 1198"
                            glbSQL = glbSQL & " AND tpCalculo = 1"
                            glbSQL = glbSQL & " AND dtCompetencia = #" & VB6Methods.Format6(LocDtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
                            glbSQL = glbSQL & " ORDER BY cdVerba DESC"

                            If Not supCreateRecordset(glbSQL, 0, _
                                                      glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                                      TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpHistSalarial) Then

                                ' If this second query cannot be opened, the function ends with no
                                ' return value, so the caller gets Nothing and PValor is
                                ' unchanged.
                                Exit Function

                            End If

                        End If

                    End If

                    ' Reads whichever FichaFinanceira query ran last; the dashes stand in for the
                    ' band code that this path cannot supply.
                    If Not snpHistSalarial.EOF Then
                        locBuscaSalario = "----------"
                        PValor = snpHistSalarial("vlIntegral").Value
                    Else
                        locBuscaSalario = "----------"
                        PValor = 0
                    End If

                Else

                    Exit Function

                End If

            End If


            ' Closes whichever recordset is still open on either path before the code is returned.
            snpHistSalarial.Close()

            BuscaHistoricoSalarial = locBuscaSalario
        End If

    End Function

#End Region

End Class
