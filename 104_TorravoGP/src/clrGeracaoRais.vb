' Generates RAIS data for a company, and this part of the controller holds the shared state and
' the lookup and screen helpers. Each lookup runs its SQL on one of two databases: the current
' company database, or a destination database opened for a grouped company. Most lookups pick the
' database from glfAcessaDestino; BuscaInformacaoFuncionarioX picks it from its index argument.
' Abre_DataBaseEmpresaAgrupada must run before any destination lookup, because it opens that
' connection and checks that the installed RAIS base year matches glfAnoBase. The combo loaders
' fill cboCGC with registration numbers, and the field Leave handlers validate input and switch
' related controls.
Imports VBLibrary
Imports GP.Comum
Imports GP
Imports SUControls
Imports SULibrary
Imports VBLibrary.VB6

Partial Public Class clrGeracaoRais
    Inherits SUControlador


    Dim glfPrimeiraVez As Short

    'Variaveis com conteudo da tela de parâmetros
    Dim glfRegistroExiste As Short
    ''' <summary>
    ''' Reset to 0 when the grouped company database is opened, and set to -1 only when its RAIS
    ''' installation is missing or its base year does not match.
    ''' </summary>
    Dim glfErroAcesso As Short
    Dim glfcdEmpresa As Short
    ''' <summary>
    ''' Base year that the grouped company's InstalacaoRAIS row must match.
    ''' </summary>
    Dim glfAnoBase As Short
    ''' <summary>
    ''' Registration number built by BuscaDadosEmpresa, either the branch's own number or the
    ''' company root plus the branch suffix.
    ''' </summary>
    Dim glfNrInscricao As Double
    Dim glftpInscricao As Short
    Dim glfContador As Double
    Dim glfHorasSemana As Short
    Dim glfCBOGrupo As Short
    Dim glfCBOCargo As Short
    Dim glfCBOGrupo94 As Short
    Dim glfCBOCargo94 As Short
    Dim glfMes As Short
    Dim glfNroSequencia As Double
    Dim glfNroDisco As Short
    Dim DiscoTrocado As Short
    Dim glfReg_9_Gravado As Double
    Dim glfTotReg_1 As Double
    Dim glfTotReg_2 As Double
    Const QTDE_REG As Integer = 999998

    Dim SnpInstalacaoRais As DAORecordset 'Informações a respeito da Instalação RAIS


    'Recordset com dados do empregado
    Dim snpEmpregados As DAORecordset

    Dim snpRAIS As DAORecordset ' Cadastro de Parâmetros de/p Geração da Rais
    Dim snpWk As DAORecordset
    Dim snpResponsavel As DAORecordset


    ''' <summary>
    ''' Connections to the grouped company database, opened by Abre_DataBaseEmpresaAgrupada and used
    ''' by the lookups whenever destination access is selected.
    ''' </summary>
    Dim glfDataBaseEmpresaDestino As DAODatabase
    Dim glfDataBaseEmpresadestinoODBC As DAODatabase

    Dim glfDataBaseEmpresaAux As DAODatabase
    Dim glfDataBaseEmpresaAuxODBC As DAODatabase

    Dim glfVlVerbaMes() As Double

    Dim glfCdContador As Double

    Dim glfCancela As Short
    Dim glfDtMesDecimo As Short
    Dim glfPrefixo As Short
    Dim glfDtMesAdDecimo As Short

    Dim glfVLDecimo As Decimal
    Dim glfVlAdDecimo As Decimal
    Dim glfVlTotal As Decimal
    Dim glfVlAvisoPrevio As Decimal
    Dim glfVlPAT As Decimal

    Dim glfVlSM As Decimal

    Dim glfAte5SM As Short
    Dim glfAcima5SM As Short


    Dim glfTamanhoMascara As Short
    Dim glfNivelCabecalho As Short
    Dim glfTabelaWork As Object

    Dim glfPrefixoAnt As Short

    Dim glfDtFim As Object
    Dim glfDtInicio As Object


    ''' <summary>
    ''' When true, BuscaAlvara, BuscaDadosEmpresa and BuscaInformacaoVinculo query the destination
    ''' database instead of the current company database.
    ''' </summary>
    Dim glfAcessaDestino As Object
    Dim glfCdFilialAnt As Short

    ''' <summary>
    ''' Organogram code read from the first Empresa row of the grouped company database.
    ''' </summary>
    Dim glfcdOrganograma As Short

    ''' <summary>
    ''' A value of -1 makes CarregaCGC load only distinct numbers, with no branch codes.
    ''' </summary>
    Dim glfInEmpresaAgrupada As Short


    ''' <summary>
    ''' The Grava button is re-enabled in chkGenerico_Leave only while this is 0.
    ''' </summary>
    Dim glfMsgAgrupada As Short


    Dim glfNrIncricaoAnt As Double
    Dim glfNrIncricao As Double

    Dim glfcdAdmissaoant As Short

    'MOTIVO DE AFASTAMENTO
    Dim glfDtIncioAfastamento As Object
    Dim glfDtFimAfastamento As Object
    Dim glfDtFimAfastamentoAnt As Object
    Dim glfcdAfastamento As Short
    Dim glfnrDiasAfastado As Short

    Dim glfDtIncioAfastamento1 As Object
    Dim glfDtFimAfastamento1 As Object
    Dim glfcdAfastamento1 As Short
    Dim glfnrDiasAfastado1 As Short

    Dim glfDtIncioAfastamento2 As Object
    Dim glfDtFimAfastamento2 As Object
    Dim glfcdAfastamento2 As Short
    Dim glfnrDiasAfastado2 As Short

    Dim glfDtIncioAfastamento3 As Object
    Dim glfDtFimAfastamento3 As Object
    Dim glfcdAfastamento3 As Short
    Dim glfnrDiasAfastado3 As Short

    Dim glfAfastamento() As typQualquer


    Dim glfInAcerto As Object
    Dim snpAcerto As DAORecordset

    ''' <summary>
    ''' Previous number seen while loading the combos; CarregaCGC uses it to skip repeats, and 0
    ''' means no previous value yet.
    ''' </summary>
    Dim glfCGCant As Double

    ''' <summary>
    ''' While true, Form_QueryUnload cancels every attempt to close the form.
    ''' </summary>
    Dim glfMantemFormAberto As Boolean

    ' 'ASSOCIATIVA
    Dim glfnrCGCAssociativa1 As Double
    Dim glfnrCGCAssociativa2 As Double
    Dim glfnrCGCSindical As Double
    Dim glfnrCGCAssistencial As Double
    Dim glfnrCGCConfederativa As Double
    Dim glfcdMunicTrabalhador As Double

    Dim glfAssociativa() As typQualquer


    Dim snpTransfer As DAORecordset
    Dim snpww As DAORecordset
    Dim glfMesFilial() As typQualquer
    Dim glfMesesFilial() As typQualquer
    Dim glfDadosTransferidos() As typQualquer


    Dim glfArrayMeses() As Short



    Dim glfTabelaWorkTranf As Object

    Dim glfApontador As Short
    Dim glfTransferido As Short


    Dim glfcdDesligamento As Short
    Dim glfMesDesligamento As Short
    Dim glfPosicao As Short


    Dim glfCdMatriculaAntR As Integer
    Dim glfSqContratoAntR As Short


    Dim glfcdFilialFaltante As Short
    Dim glfMatriculas() As typQualquer


    ''' <summary>
    ''' Screen controls bound with WithEvents so that the Leave handlers below can react to them.
    ''' </summary>
    Public WithEvents cboFilial As ISUComboBox
    Public WithEvents cboCGC As ISUComboBox
    Public WithEvents chkTotaliza As ISUCheckBox
    Public WithEvents chkGenerico As ISUCheckBox
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents chkinEncerramento As ISUCheckBox
    Public WithEvents mskDtEncerramento As ISUMask
    Public WithEvents mskCREA As ISUMask


    ''' <summary>
    ''' Opens an ODBC connection to the database of company glfcdEmpresa and checks that its RAIS
    ''' installation matches the grouping company's base year. Errors are ignored by On Error Resume
    ''' Next, so a failed open simply leaves through the early Exit Sub.
    ''' </summary>
    Private Sub Abre_DataBaseEmpresaAgrupada()

        Dim SnpTemp As DAORecordset
        Dim StSQL As String

        Dim stEmpresa As String
        glfErroAcesso = 0

        Err.Number = 0
        On Error Resume Next

        stEmpresa = TraduzBancoDadosINI(glfcdEmpresa, "")

        locWorkSpaceEmpresa = VB6Methods.DBEngine6.CreateWorkspace("", "", "", DAOEnums.WorkspaceTypeEnum.dbUseODBC)

        If Not supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(stEmpresa), "ODBC", glfDataBaseEmpresadestinoODBC) Then
            Exit Sub
        End If

        ' A QueryTimeout of 0 removes the DAO query time limit, so long RAIS queries are not cut
        ' off.
        glfDataBaseEmpresadestinoODBC.QueryTimeout = 0

        ' Sets the session language to us_english so that dates and messages on this connection
        ' follow that language's conventions.
        StSQL = "SET LANGUAGE us_english"

        If Not supCreateRecordset(StSQL, 128, glfDataBaseEmpresaDestino, glfDataBaseEmpresadestinoODBC, dbOpenSnapshot, glbPlataforma) Then
            Exit Sub
        End If


        StSQL = "SELECT * " & vbNewLine _
        & "                    FROM Empresa"
        If Not supCreateRecordset(StSQL, 0, glfDataBaseEmpresaDestino, glfDataBaseEmpresadestinoODBC, dbOpenDynaset, glbPlataforma, SnpTemp) Then
            Exit Sub
        End If

        ' Takes cdOrganograma from the first Empresa row only.
        glfcdOrganograma = SnpTemp("cdOrganograma").Value

        SnpTemp.Close()

        StSQL = "SELECT TOP 1 DtAnoBase " & vbNewLine _
        & "                    FROM InstalacaoRAIS " & vbNewLine _
        & "                   WHERE dtAnoBase = " & glfAnoBase

        If Not supCreateRecordset(StSQL, 0, glfDataBaseEmpresaDestino, glfDataBaseEmpresadestinoODBC, dbOpenDynaset, glbPlataforma, SnpTemp) Then
            Exit Sub
        End If

        ' A Null year means there is no installation row; a different year means the grouped
        ' company was installed for another base year. Both cases show a critical message and flag
        ' the error.
        If IsNull(SnpTemp("DtAnoBase").Value) Then
            Call supSMsgBox("Falta Instalação RAIS da Empresa " & Trim(glfcdEmpresa) & ".", vbCritical)
            glfErroAcesso = -1
            SnpTemp.Close()
            Exit Sub
        ElseIf SnpTemp("DtAnoBase").Value <> glfAnoBase Then
            Call supSMsgBox("Ano base instalado da empresa agrupada " & Trim(glfcdEmpresa) & " diferente da empresa agrupadora.", vbCritical)
            glfErroAcesso = -1
            SnpTemp.Close()
            Exit Sub
        Else
            SnpTemp.Close()

        End If

    End Sub


    ''' <summary>
    ''' Returns the InAlvara value of one employee contract from RAISFuncionario, or an empty string
    ''' when there is no matching row or the query fails.
    ''' </summary>
    Private Function BuscaAlvara(PMatricula As Integer, ByVal PContrato As Short) As String

        Dim snpAux As DAORecordset
        Dim stSQL As String

        BuscaAlvara = ""

        stSQL = String.Format("SELECT InAlvara " & vbNewLine _
            & "                         FROM RAISFuncionario " & vbNewLine _
            & "                        WHERE (" & vbNewLine _
            & "                                 RAISFuncionario.cdmatricula    = {0}" & vbNewLine _
            & "                                 AND RAISFuncionario.SqContrato = {1}" & vbNewLine _
            & "                              ) ", PMatricula, PContrato)

        If glfAcessaDestino Then

            If Not supCreateRecordset(stSQL, 0, glfDataBaseEmpresaDestino, glfDataBaseEmpresadestinoODBC, dbOpenDynaset, glbPlataforma, snpAux) Then GoTo Exit_Renamed
        Else

            If Not supCreateRecordset(stSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, snpAux) Then GoTo Exit_Renamed
        End If

        If Not snpAux.EOF Then
            BuscaAlvara = snpAux("InAlvara").Value
        End If

        snpAux.Close()
Exit_Renamed:

    End Function

    ''' <summary>
    ''' Sets glfNrInscricao for branch PFilial. When tpInscricao is 2, the branch number is used as
    ''' is. Otherwise the code pads the company number to 14 digits, keeps its first 8, and appends
    ''' the branch number's first 6 characters padded to 6 digits. For example, company
    ''' 12345678000199 and branch 123 give 12345678 and 000123, which yields 12345678000123.
    ''' </summary>
    Private Sub BuscaDadosEmpresa(PFilial As Short)
        Dim snpaux As DAORecordset
        Dim StSQL As String

        StSQL = "SELECT Empresa.NrInscricao as NrInscricaoEmpresa, " & vbNewLine _
        & "                             Filial.NrInscricao as NrInscricaoFilial, Empresa.tpInscricao" & vbNewLine _
        & "                        FROM Filial, Empresa " & vbNewLine _
        & "                       WHERE Filial.CdFilial = " & PFilial

        If glfAcessaDestino Then

            If Not supCreateRecordset(StSQL, 0, glfDataBaseEmpresaDestino, glfDataBaseEmpresadestinoODBC, dbOpenDynaset, glbPlataforma, snpaux) Then Exit Sub
        Else
            If Not supCreateRecordset(StSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, snpaux) Then GoTo Exit_Renamed
        End If

        If Not snpaux.EOF Then

            ' An empty result leaves glfNrInscricao unchanged from its previous value.
            If snpaux("tpInscricao").Value = 2 Then
                glfNrInscricao = snpaux("NrInscricaoFilial").Value
            Else
                glfNrInscricao = Mid(VB6Methods.Format6(snpaux("NrInscricaoEmpresa").Value, "00000000000000", 0, 0), 1, 8) & VB6Methods.Format6(Mid(snpaux("NrInscricaoFilial").Value, 1, 6), "000000", 0, 0)
            End If

        End If

        snpaux.Close()
Exit_Renamed:

    End Sub

    ''' <summary>
    ''' Two-step lookup: finds the contract's cdPessoa in Funcionario, then reads column PCampo of
    ''' that person in Pessoa. pIndex 0 uses the company database and any other value uses the
    ''' destination database. PCampo is inserted into the SELECT text as a column name, so it must
    ''' name a column of Pessoa. The function returns "" when either row is missing.
    ''' </summary>
    Private Function BuscaInformacaoFuncionarioX(pIndex As Short, PMatricula As Integer, ByVal PContrato As Short, ByVal PCampo As String) As String

        Dim snpAux As DAORecordset
        Dim snpAux2 As DAORecordset
        Dim stSQL As String

        stSQL = String.Format("SELECT cdpessoa " & vbNewLine _
                             & "                                   FROM Funcionario " & vbNewLine _
                             & "                                  WHERE CdMatricula = {0} " & vbNewLine _
                             & "                                    AND SqContrato  = {1}", PMatricula, PContrato)

        BuscaInformacaoFuncionarioX = ""

        If pIndex = 0 Then
            If Not supCreateRecordset(stSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, snpAux2) Then
                ' On a failed query the mouse pointer is reset to default before leaving, so the
                ' screen does not stay busy.
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Function
            End If

        Else
            If Not supCreateRecordset(stSQL, 0, glfDataBaseEmpresaDestino, glfDataBaseEmpresadestinoODBC, dbOpenDynaset, glbPlataforma, snpAux2) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Function
            End If
        End If

        If Not snpAux2.EOF Then

            stSQL = String.Format("SELECT {0}" & vbNewLine _
                                  & "                     FROM Pessoa" & vbNewLine _
                                  & "                    WHERE CdPessoa = {1}", PCampo, snpAux2("cdPessoa").Value)

            If pIndex = 0 Then
                If Not supCreateRecordset(stSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, snpAux) Then
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Function
                End If
            Else
                If Not supCreateRecordset(stSQL, 0, glfDataBaseEmpresaDestino, glfDataBaseEmpresadestinoODBC, dbOpenDynaset, glbPlataforma, snpAux) Then
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Function
                End If
            End If


            If Not snpAux.EOF Then

                ' Concatenating "" turns a Null column value into an empty string.
                BuscaInformacaoFuncionarioX = snpAux.Fields(PCampo).Value & ""

            End If

            snpAux.Close()
            snpAux2.Close()

        End If

    End Function


    ''' <summary>
    ''' Reads column PCampo of one VinculoEmpregaticio row from the database chosen by
    ''' glfAcessaDestino. It returns "" when the row is missing, the value is Null, or the query
    ''' fails.
    ''' </summary>
    Private Function BuscaInformacaoVinculo(ByVal PVinculo As Short, ByVal PCampo As String) As String
        Dim glfsnpAux As DAORecordset
        Dim StSQL As String

        BuscaInformacaoVinculo = ""
        StSQL = String.Format("SELECT {0} " & vbNewLine _
            & "                         FROM VinculoEmpregaticio " & vbNewLine _
            & "                        WHERE CdVinculoEmpregaticio = {1}", PCampo, PVinculo)

        If glfAcessaDestino Then

            If Not supCreateRecordset(StSQL, 0, glfDataBaseEmpresaDestino, glfDataBaseEmpresadestinoODBC, dbOpenDynaset, glbPlataforma, glfsnpAux) Then GoTo Exit_Renamed
        Else
            If Not supCreateRecordset(StSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, glfsnpAux) Then GoTo Exit_Renamed
        End If

        If Not glfsnpAux.EOF Then
            BuscaInformacaoVinculo = glfsnpAux.Fields.Item(PCampo).Value & ""
        End If

        glfsnpAux.Close()
Exit_Renamed:

    End Function


    ''' <summary>
    ''' Builds glfsqlMotivo as a comma-separated list of the distinct absence codes that have a
    ''' cdrais above 0. Codes 3, 5 and 7 give "3, 5, 7, ", and the final two characters are then cut
    ''' to leave "3, 5, 7". The list stays "" when there are no such codes.
    ''' </summary>
    Private Sub BuscaMotivo()

        Dim snpAux As DAORecordset

        If Not supCreateRecordset(" Select cdAfastamento " & vbNewLine _
                             & "                         from MotivoAfastamentoIntervalo " & vbNewLine _
                             & "                        WHERE cdrais > 0 " & vbNewLine _
                             & "                     GROUP BY cdAfastamento", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, snpAux) Then Exit Sub

        glfsqlMotivo = ""
        Do While Not snpAux.EOF

            glfsqlMotivo &= snpAux("cdAfastamento").Value & ", "
            snpAux.MoveNext()

        Loop

        snpAux.Close()

        ' The last ", " is removed only when something was added; otherwise Len6 - 2 would be
        ' negative.
        If Trim(glfsqlMotivo) <> "" Then
            glfsqlMotivo = Mid(glfsqlMotivo, 1, VB6Methods.Len6(glfsqlMotivo) - 2)
        End If
    End Sub

    ''' <summary>
    ''' Fills cboCGC with distinct registration numbers from RAISAgrupada. Both combos are cleared
    ''' first so that repeated calls do not pile up entries.
    ''' </summary>
    Private Sub CarregaCGC()

        'rotina para carregar CNPJ/CPF no combo
        Dim StSQL As String
        Dim Snp As DAORecordset

        cboCGC.Clear()
        cboCGC.ListIndex = -1
        cboFilial.Clear()
        cboFilial.ListIndex = -1
        glfCGCant = 0

        If glfInEmpresaAgrupada = -1 Then

            StSQL = "SELECT DISTINCT (nrCgc) " & vbNewLine _
            & "                        FROM RAISAgrupada " & vbNewLine _
            & "                     ORDER BY nrCGC;"
        ElseIf chkTotaliza.Value Then
            StSQL = "SELECT DISTINCT (nrCgc), cdFilial " & vbNewLine _
            & "                            FROM RAISAgrupada " & vbNewLine _
            & "                        ORDER BY nrCGC;"
        Else
            StSQL = "SELECT DISTINCT (nrCgc) " & vbNewLine _
            & "                           FROM RAISAgrupada" & vbNewLine _
            & "                       ORDER BY nrCGC;"
        End If

        If Not supCreateRecordset(StSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, Snp) Then Exit Sub

        If Snp.EOF = False Then
            Do While Not Snp.EOF
                ' Rows arrive sorted by nrCGC, so equal numbers are adjacent and comparing with
                ' the previous one is enough to skip repeats. In the branch query only the first
                ' branch of a repeated number is kept. A number of 0 is never skipped, because 0
                ' also means no previous value.
                If glfCGCant = 0 Then
                    glfCGCant = Snp("NrCGC").Value
                Else
                    If glfCGCant = Snp("NrCGC").Value Then
                        GoTo Proximo
                    Else
                        glfCGCant = Snp("NrCGC").Value
                    End If
                End If
                cboCGC.AddItem(Snp("NrCGC").Value, -1)
                If glfInEmpresaAgrupada = 0 And chkTotaliza.Value Then
                    cboFilial.AddItem(Snp("cdFilial").Value, -1)
                End If
Proximo:
                Snp.MoveNext()
            Loop
        End If
        Snp.Close()

    End Sub


    ''' <summary>
    ''' Fills cboCGC and cboFilial in parallel: item i of cboCGC is the number built for the branch
    ''' at item i of cboFilial. Each number is built the same way as in BuscaDadosEmpresa's
    ''' non-type-2 path, with the company root of 8 digits plus the branch number padded to 6
    ''' digits.
    ''' </summary>
    Private Sub CarregaCGCFilial()

        cboCGC.Clear()
        cboCGC.ListIndex = -1
        cboFilial.Clear()
        cboFilial.ListIndex = -1
        glfCGCant = 0

        '========================= variaveis de recordset ================================

        Dim Snp As DAORecordset

        If Not supCreateRecordset("SELECT DISTINCT Empresa.nrinscricao as EnrInscricao, Filial.nrinscricao as FnrInscricao, filial.cdfilial" & vbNewLine _
                             & "                        FROM Empresa, Filial ", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset,
                          glbPlataforma, Snp) Then Exit Sub

        If Snp.EOF = False Then

            Do While Not Snp.EOF

                glfCGCant = Mid(VB6Methods.Format6(Snp("EnrInscricao").Value, "00000000000000", 0, 0), 1, 8) _
                    & VB6Methods.Format6(Snp("FnrInscricao").Value, "000000", 0, 0)

                cboCGC.AddItem(glfCGCant, -1)
                cboFilial.AddItem(Snp("cdFilial").Value, -1)

                Snp.MoveNext()

            Loop
        End If
        Snp.Close()

    End Sub


    ''' <summary>
    ''' After the field is validated, re-enables saving according to supPermiteGravacao, but only
    ''' when glfMsgAgrupada is 0.
    ''' </summary>
    Public Sub chkGenerico_Leave()

        Try

            If Not supValidaCampo(chkGenerico) Then
                Exit Sub
            End If

            If glfMsgAgrupada = 0 Then

                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(MyBase.Form, False, False)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Checking the closing option enables the closing date and moves focus to it. Unchecking it
    ''' clears and disables the date, so no stale date remains.
    ''' </summary>
    Public Sub chkinEncerramento_Leave()
        Try

            If Not supValidaCampo(chkinEncerramento) Then
                Exit Sub
            End If

            If chkinEncerramento.Value Then
                mskDtEncerramento.Enabled = True
                supVoltaCampo((mskDtEncerramento))
            Else
                mskDtEncerramento.Clear()
                mskDtEncerramento.Enabled = False
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Setting Cancel to -1 stops the form from unloading while glfMantemFormAberto is set.
    ''' </summary>
    Public Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Try

            If glfMantemFormAberto Then
                Cancel = -1
                Exit Sub
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Validates the field first, then records it as filled only if validation succeeded.
    ''' </summary>
    Public Sub mskCREA_Leave()

        Try

            If Not supValidaCampo(mskCREA) Then
                Exit Sub
            End If

            supCampoPreenchido(mskCREA)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
End Class
