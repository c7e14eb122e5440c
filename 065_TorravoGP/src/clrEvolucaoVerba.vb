' Prints a comparison, per employee and per pay item (verba), of the values recorded for two
' reference months. Each line shows both amounts, the difference and the percentage change, and
' lines are grouped under the lotação hierarchy with subtotals. The user picks a category, whose
' verbas fill an editable grid, then a calculation type and selection criteria. Printing copies
' the matching values into a per-run work table (ProcessaFuncionarios) and reads them back in
' lotação order, walking a lotação recordset in step. Analisa_Quebra_Primario keeps a stack of
' open levels in brkPrimarios and calls Quebrar_nivel_primario to print per-verba summaries and
' totals as each level closes; totals and print flags are class fields shared by these methods.
Imports System.Data.SqlClient
Imports GP.Dominio
Imports SULibrary.modSUGRID
Imports SULibrary.modSUPRINT
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods

''' <summary>
''' Its public Sub handlers are named after the WithEvents controls below; only Fetch and
''' CellValidate carry a Handles clause, so the others depend on being called by name.
''' </summary>
Public Class clrEvolucaoVerba
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Selection criteria shared with the selection form opened in cmdSeleciona_Click. Printing
    ''' reads from it the two dates, organograma, totalization and page-skip levels, sort order,
    ''' filter option and analytic flag.
    ''' </summary>
    Private dadosSelecaoFuncionario As New Seleciona

    Public WithEvents cboCategoria As ISUComboBox
    Public WithEvents trgVerbas As SUControls.ISUGrid
    Public WithEvents cboTipoCalculo As ISUComboBox
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents mskdtReferencia As ISUMask
    Public WithEvents MskDtReferenciaFinal As ISUMask

#Region "finalidade"
    Private glfVerba1Total As Double
    Private glfVerba2Total As Double
    ''' <summary>
    ''' Highest verba code in the grid, recomputed at print time. Verba codes are used directly as
    ''' the first index of glfVerbasNivel, so with codes 10 and 250 that dimension runs 0..250.
    ''' </summary>
    Private glfCdMaiorVerba As Short
    ''' <summary>
    ''' Index of the deepest open slot in brkPrimarios. A value of 0 means the stack has not been
    ''' started, and the next Analisa_Quebra_Primario call seeds it.
    ''' </summary>
    Private glfQuebraPrimario As Short
    Private glfMascara As String = ""
    ''' <summary>
    ''' Set as soon as any report row has been accumulated; Quebrar_nivel_primario prints nothing
    ''' while it is still zero.
    ''' </summary>
    Private glfImprimeTotal As Short
    Private glfImprimeCabecalho As Short
    Private glfImprimeCabecalhoCargo As Short
    ''' <summary>
    ''' Count of leading characters of a lotação code that are compared when matching report rows to
    ''' lotações. If it is 4, codes 010203 and 010299 both match a lotação whose code starts 0102.
    ''' </summary>
    Private glfTamanhoMascara As Short
    ''' <summary>
    ''' Holds either a date or a "01/mm/yyyy" string; it is formatted into SQL literals and into the
    ''' column titles.
    ''' </summary>
    Private glfDataReferencia As Object
    Private glfDataReferenciaFinal As Object
    ''' <summary>
    ''' Deepest lotação level that gets a header line, being the larger of the totalization and
    ''' page-skip levels; 0 turns the lotação grouping off.
    ''' </summary>
    Private glfNivelCabecalho As Short
    ''' <summary>
    ''' Set after a level total is printed, so that the next lotação header is preceded by two blank
    ''' lines.
    ''' </summary>
    Private glfSaltaLinhasCabecalho As Short
    ''' <summary>
    ''' Name of the per-run work table, built in Form_Load. It is created, emptied, filled and
    ''' dropped around each print.
    ''' </summary>
    Private glfNomeTabela As String = ""
    Private glfTTVerba1Geral As Double
    Private glfTTVerba2Geral As Double
    Private glfCdMatricula As Double
    Private glfTTVerba1 As Double
    Private glfTTVerba2 As Double
    ''' <summary>
    ''' Table that employee queries read from: plain "Funcionario", or a generated work copy that is
    ''' dropped at the end of printing.
    ''' </summary>
    Private glfTabelaWork As String = "Funcionario"
    ''' <summary>
    ''' Per-verba accumulators indexed by (verba code, level); vlVerba holds the first-month sum and
    ''' vlComplemento.Value the second-month sum.
    ''' </summary>
    Private glfVerbasNivel As typverbas(,)
    Private glfTotVerbas() As typQualquer
    ''' <summary>
    ''' Grid rows. Index 0 is never shown, and grid row n maps to glfVerbas(n), with campo1 as the
    ''' verba code and campo2 as its description.
    ''' </summary>
    Private glfVerbas() As typQualquer
    ''' <summary>
    ''' Stack of open lotação levels, slots 0..12. Slot 0 is "Geral", and each slot carries its
    ''' lotação code, printed name and the two money sums for that level.
    ''' </summary>
    Private brkPrimarios As GlbTotais() = CreateArray6(Of GlbTotais)(0, 12)
    ''' <summary>
    ''' Lotações of the chosen organograma ordered by code, walked alongside snpRelatorio to detect
    ''' level changes.
    ''' </summary>
    Private snpPrimario As DAORecordset
    Private snpFuncionario As DAORecordset
    ''' <summary>
    ''' Rows of the work table, re-opened sorted in the order the printing loop depends on.
    ''' </summary>
    Private snpRelatorio As DAORecordset

#End Region

#Region "Quebra de programação"

    ''' <summary>
    ''' Called once per lotação passed while printing, with that lotação's nrNivel. A deeper level
    ''' pushes a new slot. Otherwise the walk from the top slot down adds each slot's sums into its
    ''' parent and closes each slot on the way. It stops at the slot at the read level, which is
    ''' reopened for the new lotação, or left alone when it is the same lotação. Example: top slot 2
    ''' holds lotação A; reading level 1 adds slot 2 into 1, closes and clears slot 2, adds slot 1
    ''' into 0, then closes slot 1, reopens it with the new lotação and sets the top to 1.
    ''' </summary>
    Private Sub Analisa_Quebra_Primario(ByVal NivelLido As Short)
        Dim Cont As Short
        ' The first call seeds slot 0 as "Geral" and slot 1 with the current lotação, without
        ' printing anything.
        If glfQuebraPrimario = 0 Then
            glfQuebraPrimario = 1
            Call Inicializa_Nivel_Primario(0, 0)
            Call Inicializa_Nivel_Primario(glfQuebraPrimario, 0)
            Exit Sub
        End If
        If brkPrimarios(glfQuebraPrimario).Nivel < NivelLido Then
            glfQuebraPrimario += 1
            Call Inicializa_Nivel_Primario(glfQuebraPrimario, 0)
        Else
            ' Runs from the top slot toward 0, so children are always summed into parents before
            ' the parents are printed.
            For Cont = glfQuebraPrimario To 0 Step -1
                If Cont > 0 Then
                    brkPrimarios(Cont - 1).ValAtu = brkPrimarios(Cont - 1).ValAtu + brkPrimarios(Cont).ValAtu
                    brkPrimarios(Cont - 1).ValAnt = brkPrimarios(Cont - 1).ValAnt + brkPrimarios(Cont).ValAnt
                    brkPrimarios(Cont - 1).valor1 = brkPrimarios(Cont - 1).valor1 + brkPrimarios(Cont).valor1
                    brkPrimarios(Cont - 1).valor2 = brkPrimarios(Cont - 1).valor2 + brkPrimarios(Cont).valor2
                End If
                If brkPrimarios(Cont).Nivel = NivelLido Then
                    ' Still the same lotação at this level, so nothing closes and its sums stay
                    ' open.
                    If brkPrimarios(Cont).cdLotacao = snpPrimario("cdLotacao").Value Then Exit For
                    Call Quebrar_nivel_primario(Cont)
                    Call Inicializa_Nivel_Primario(Cont, 0)
                    Exit For
                Else
                    Call Quebrar_nivel_primario(Cont)
                    ' A slot deeper than the read level is finished for good, so it is cleared
                    ' rather than reopened.
                    Call Inicializa_Nivel_Primario(Cont, -1)
                End If
            Next
            ' After a full pass the For variable is -1, which is clamped so the stack index never
            ' goes negative.
            glfQuebraPrimario = If(Cont < 0, 0, Cont)
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Replaces the grid contents with every verba of the chosen category, matched on the first
    ''' letter of the combo text. Row 0 of glfVerbas stays empty so grid rows start at 1.
    ''' </summary>
    Private Sub CarregaTodasVerbas()

        Dim snpVerbas As DAORecordset
        Dim sql As String

        Try

            If cboCategoria.ListIndex > -1 Then
                sql = String.Format(" Select cdverba, dsVerba from Verba where tpCategoria = '{0}' order by cdVerba", Mid(cboCategoria.Text, 1, 1))
            Else
                ' With no category selected, Exit Sub still runs the outer Finally, which
                ' refreshes the grid with the rows it already had.
                Exit Sub
            End If

            ReDim glfVerbas(0)
            If Not supCreateRecordset(sql, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.trDynaset, SULibrary.modSUSQL.glbPlataforma, snpVerbas) Then
                Exit Sub
            End If

            Try
                Do While Not snpVerbas.EOF
                    ReDim Preserve glfVerbas(UBound6(glfVerbas, 1) + 1)
                    glfVerbas(UBound6(glfVerbas, 1)).campo1 = snpVerbas("cdverba").Value
                    glfVerbas(UBound6(glfVerbas, 1)).campo2 = snpVerbas("dsVerba").Value
                    snpVerbas.MoveNext()
                Loop
            Finally
                snpVerbas.Close()
            End Try
        Finally
            ' Runs on every exit path, so the grid row count always matches the array upper bound,
            ' even after a failed query.
            trgVerbas.Refresh(0)
            trgVerbas.Rows = UBound6(glfVerbas, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the calculation-type combo from TipoCalculo in descending code order, keeping each
    ''' code in ItemData. ProcessaFuncionarios later filters ficha financeira on that code.
    ''' </summary>
    Private Sub carregaTpCalculo()

        Dim snp As DAORecordset
        Dim sql As String

        sql = "SELECT * FROM TipoCalculo ORDER BY cdtipoCalculo DESC"
        If Not supCreateRecordset(sql, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.trDynaset, SULibrary.modSUSQL.glbPlataforma, snp) Then Exit Sub

        Try
            Do While Not snp.EOF
                cboTipoCalculo.AddItem(snp("dsTipoCalculo").Value, -1)
                cboTipoCalculo.ItemData(cboTipoCalculo.NewIndex) = snp("cdTipoCalculo").Value
                snp.MoveNext()
            Loop
        Finally
            snp.Close()
        End Try
        ' Preselects the entry whose text is "Folha Mensal"; Form_Load later overrides this with
        ' index 2.
        cboTipoCalculo.ListIndex = Procura_listindex(cboTipoCalculo, "Folha Mensal")
    End Sub

    ''' <summary>
    ''' Reloads the grid for the chosen category whenever focus leaves the combo, which discards any
    ''' verbas typed by hand.
    ''' </summary>
    Public Sub cboCategoria_Leave()
        Try
            If Not supValidaCampo(cboCategoria) Then Exit Sub

            If cboCategoria.ListIndex <> -1 Then
                Call CarregaTodasVerbas()
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps focus on the combo while no calculation type is chosen, because printing needs its
    ''' ItemData.
    ''' </summary>
    Public Sub cboTipoCalculo_Leave()
        Try
            If Not supValidaCampo(cboTipoCalculo) Then Exit Sub

            If cboTipoCalculo.ListIndex = -1 Then
                Call supSMsgBox("Informe o tipo cálculo.", vbOKOnly + vbExclamation)
                Call supVoltaCampo(cboTipoCalculo)
                Exit Sub
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' "Empresa" is accepted but has no action; only "Seleciona" does anything.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(parEvento As String)
        Try
            Select Case parEvento
                Case "Seleciona"
                    Call cmdSeleciona_Click()
                Case "Empresa"

            End Select
        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the whole report: it validates input, sizes the accumulators, builds the employee query
    ''' and fills the work table. It then walks the sorted work rows against the lotação list,
    ''' printing headers, employee lines, level breaks and the final total. The Finally block closes
    ''' the recordset, drops both work tables and restores the cursor, and it runs on every Exit Sub
    ''' below.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Dim sql As String
        Dim dbgdbrGrid As String = ""

        Try
            glbRelatorioCancelado = False

            If cboTipoCalculo.ListIndex = -1 Then
                Call supSMsgBox("Informe o tipo de cálculo.", vbOKOnly + vbExclamation)
                Call supVoltaCampo(cboTipoCalculo)
                Exit Sub
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' The first Redim makes UBound valid before glfCdMaiorVerba is recomputed from the
            ' grid; blank codes give Val 0 and are ignored.
            Redim6(Of typverbas)(glfVerbasNivel, 0, 0, 0, 1)
            glfCdMaiorVerba = 0
            Dim i As Short
            For i = 1 To UBound6(glfVerbas, 1)
                If Val(glfVerbas(i).campo1) > glfCdMaiorVerba Then
                    glfCdMaiorVerba = Val(glfVerbas(i).campo1)
                End If
            Next
            ' Second dimension is 0..nrNivelTotalizacao+1; the first is 0..highest verba code, so
            ' any code typed in the grid has a slot.
            Redim6(Of typverbas)(glfVerbasNivel, 0, glfCdMaiorVerba, 0, dadosSelecaoFuncionario.nrNivelTotalizacao + 1)

            ReDim glfTotVerbas(glfCdMaiorVerba)

            If Not CriaTabelaTemp() Then Exit Sub

            ' With no organograma chosen, the main one is used and analytic mode is forced on, so
            ' employee lines are printed.
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                dadosSelecaoFuncionario.cdOrganograma = modComum.BuscaOrganogramaPrincipal()
                dadosSelecaoFuncionario.inAnalitico = True
            End If

            glfMascara = modComum.ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

            ' Header depth is the larger of the two selection levels. Example: totalization 2 and
            ' page-skip 3 give 3, and the mask length is that of a level-3 lotação code.
            glfNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
            glfTamanhoMascara = 0
            If glfNivelCabecalho > 0 Then
                glfTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, glfNivelCabecalho))
            End If

            glfTabelaWork = "Funcionario"
            ' A generated work copy of Funcionario is used when the end month differs from the
            ' current reference month, or when cedência or função options are set. Its name comes
            ' from the timer value.
            If (Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(modComum.glbDtRef, "mm/yyyy", 0, 0)) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then

                glfTabelaWork = "Work" & Format6(Timer6(), "000000", 0, 0)
                subTabWorkFuncionarioCriacao(glfTabelaWork, dadosSelecaoFuncionario, False, False, False)

            End If

            sql = "SELECT Pessoa.CdPessoa, Pessoa.Nmfuncionario, "
            sql = sql & " Funcionario.CdMatricula, Funcionario.SqContrato, Funcionario.CdFilial, Funcionario.CdLocal, Lotacao.cdLotacao, "
            sql = sql & " Funcionario.CdVinculoEmpregaticio "
            ' Organogramas above 100 join the helper table TMPSELECAOMATRICULAQUEBRA, filtered by
            ' the current user, instead of joining lotação by local.
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                sql = sql & ", cdLotacaoQuebra "
            End If
            If glfNivelCabecalho > 0 Then
                sql = sql & ", left(Lotacao.cdLotacao, " & glfTamanhoMascara & ") as x "
            End If
            sql = sql & " FROM Lotacao, Funcionario, Pessoa "
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                sql = sql & " , TMPSELECAOMATRICULAQUEBRA "
            End If
            sql = sql & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa "
            If Not dadosSelecaoFuncionario.inDemitidosMes Then
                ' Unless dismissals in the month are wanted, employees whose rescission is on or
                ' before one month after dtAte minus one day are left out. When dtAte is the first
                ' of a month, that is the last day of the month. The date is written as a
                ' #mm/dd/yyyy# literal.
                sql = sql & " AND (Funcionario.dtRescisao is null OR Funcionario.dtRescisao > #" & Format6(VB6Support.DateToDouble6(DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)) - 1, "mm/dd/yyyy", 0, 0) & "#) "
            End If
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                sql = sql & " AND   lotacao.CdLotacao = cdLotacaoQuebra "
            Else
                sql = sql & " AND   Lotacao.cdLocal = Funcionario.cdLocal"
            End If
            sql = sql & " AND   Lotacao.cdOrganograma =" & dadosSelecaoFuncionario.cdOrganograma
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                ' Fills the helper table before the query that joins it is opened.
                Call GERATMPSELECAOMATRICULAQUEBRA(glfTabelaWork, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
            End If

            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                sql = sql & " AND cdMatriculaTMP = cdMatricula"
                sql = sql & " AND sqContratoTMP = sqContrato"
                sql = sql & " AND cdUsuario =" & glbCdUsuario
                sql = sql & " AND nrUsuario =" & glbNrUsuario
            End If
            sql = sql & funSQLSelecao(glfTabelaWork, dadosSelecaoFuncionario)

            If glfTabelaWork <> "Funcionario" Then
                ' Rewrites the finished SQL so that it reads from the work copy instead of
                ' Funcionario.
                sql = subTabWorkFuncionarioSubstituicao(glfTabelaWork, sql)
            End If

            If Not supCreateRecordset(sql, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.trDynaset, SULibrary.modSUSQL.glbPlataforma, snpFuncionario) Then
                Exit Sub
            End If

            If snpFuncionario.EOF Then
                Call supSMsgBox("Não existem dados para impressão.", vbOKOnly + vbExclamation)
                Exit Sub
            End If

            ' Fills glfNomeTabela with one row per employee and verba. A cancel in the progress
            ' window sets glbRelatorioCancelado, checked right after.
            Call ProcessaFuncionarios(True)

            If glbRelatorioCancelado = True Then
                Exit Sub
            End If

            ' Opens the work table by name only to test whether anything was inserted; it is
            ' re-opened sorted further down.
            If Not supCreateRecordset(glfNomeTabela, 0, modComum.glbDatabaseWork, modComum.glbDataBaseWorkODBC, SULibrary.TipoRecordset.trDynaset, SULibrary.modSUSQL.glbPlataforma, snpRelatorio) Then
                Exit Sub
            End If

            If snpRelatorio.EOF Then
                Call supSMsgBox("Não existem dados para impressão.", vbOKOnly + vbExclamation)
                Exit Sub
            End If

            ' Only lotações down to the header level are loaded, so the prefix comparison below
            ' matches report rows to their ancestor at that level.
            sql = "Select * from Lotacao where Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
            If glfNivelCabecalho > 0 Then
                sql = sql & " AND Lotacao.nrNivel <= " & glfNivelCabecalho
            End If
            sql = sql & " order by Lotacao.CdLotacao"
            If Not supCreateRecordset(sql, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.trDynaset, SULibrary.modSUSQL.glbPlataforma, snpPrimario) Then
                Exit Sub
            End If

            If snpPrimario.EOF Then
                snpPrimario.Close()
                Call supSMsgBox("Não existe Lotação para classificação.", vbOKOnly + vbExclamation)
                Exit Sub
            End If


            ' Starts the printed report with page width 166 and a title holding the company name
            ' and the end month.
            If Not supInicializaRelatorio(166, "<@" & glbNomeEmpresa & "@><@Data Ref. " & Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) & "@>", Nothing) Then
                Exit Sub
            End If

            ' The sort must start with the same lotação prefix used to walk snpPrimario; otherwise
            ' lotações would be passed before their rows are read. Within a lotação it groups by
            ' vínculo when filtering by vínculo, then by name or matrícula, then by verba.
            sql = "select * from " & glfNomeTabela & " order by "

            If glfNivelCabecalho > 0 Then
                sql = sql & " left(cdLotacao, " & glfTamanhoMascara & "), "
            End If

            If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "V" Then
                sql = sql & " cdVinculoEmpregaticio,"
            End If

            If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                sql = sql & " nmFuncionario, "
            Else
                sql = sql & " cdMatricula, sqContrato, "
            End If

            sql = sql & " cdVerba"

            If Not supCreateRecordset(sql, 0, modComum.glbDatabaseWork, modComum.glbDataBaseWorkODBC, SULibrary.TipoRecordset.trDynaset, SULibrary.modSUSQL.glbPlataforma, snpRelatorio) Then
                Exit Sub
            End If

            snpRelatorio.MoveFirst()

            glfImprimeCabecalho = 0
            glfImprimeCabecalhoCargo = 0

            glfVerba1Total = 0
            glfVerba2Total = 0
            glfTTVerba1Geral = 0
            glfTTVerba2Geral = 0
            glfImprimeCabecalho = True
            ' Remembers the first vínculo so a change of vínculo can force a new page.
            Dim Anterior As Short = snpRelatorio("cdVinculoEmpregaticio").Value
            ' Seeds the break stack with the first lotação before any row is printed.
            Call Analisa_Quebra_Primario(snpPrimario("nrNivel").Value)
            Do While Not snpRelatorio.EOF

                If glbRelatorioCancelado Then
                    Exit Do
                End If

                ' Advances through lotações until one shares the current row's prefix, running
                ' break analysis for each one passed. Reaching the page-skip level ejects a page
                ' once, until glbSaltouPagina is cleared by the print routines.
                Do Until (Left(snpPrimario("cdLotacao").Value, glfTamanhoMascara) = Left(snpRelatorio("cdLotacao").Value, glfTamanhoMascara) Or glfNivelCabecalho = 0)
                    snpPrimario.MoveNext()
                    If glfNivelCabecalho > 0 Then
                        Call Analisa_Quebra_Primario(snpPrimario("nrNivel").Value)
                        If (snpPrimario("nrNivel").Value = dadosSelecaoFuncionario.nrNivelSaltoPagina) And Not glbSaltouPagina Then
                            dbgdbrGrid = Chr6(12S)
                            Call supImprimeLinha(dbgdbrGrid, "")
                            glbSaltouPagina = True
                            glfImprimeCabecalho = True
                        End If
                    Else
                        Call Analisa_Quebra_Primario(snpPrimario("nrNivel").Value)
                    End If
                Loop

                ' Loops over employees while they stay under the current lotação prefix; with no
                ' header levels the prefix is ignored.
                Do While (Left(snpPrimario("cdLotacao").Value, glfTamanhoMascara) = Left(snpRelatorio("cdLotacao").Value, glfTamanhoMascara) Or glfNivelCabecalho = 0)
                    If glbRelatorioCancelado = True Then Exit Do

                    dbgdbrGrid = Space(132)
                    glfCdMatricula = snpRelatorio("cdMatricula").Value
                    glfTTVerba1 = 0
                    glfTTVerba2 = 0

                    glfImprimeCabecalhoCargo = True

                    ' A change of vínculo forces a form feed and a fresh header.
                    If Anterior <> snpRelatorio("cdVinculoEmpregaticio").Value Then
                        dbgdbrGrid = Chr6(12S)
                        Call supImprimeLinha(dbgdbrGrid, "")
                        glbSaltouPagina = True
                        Call ImprimeCabecalho()
                        Anterior = snpRelatorio("cdVinculoEmpregaticio").Value
                    End If
                    ' The header is reprinted after a page skip or when fewer than 5 lines remain.
                    If glbSaltouPagina Or (glbLinhasRestantes < 5) Then
                        Call ImprimeCabecalho()
                    End If
                    ' And binds tighter than Or, so lotação names print after a page skip, or when
                    ' a break asked for a header and the report is analytic.
                    If glbSaltouPagina Or glfImprimeCabecalho And CBool(dadosSelecaoFuncionario.inAnalitico) Then
                        glfImprimeCabecalho = False
                        If Not glbSaltouPagina Then
                            dbgdbrGrid = ""
                            Call supImprimeLinha(dbgdbrGrid, "")
                        End If
                        Call ImprimeNomeLotacoes(glfNivelCabecalho)
                    End If

                    If dadosSelecaoFuncionario.inAnalitico Then
                        ' The matrícula pattern places a dash before the last digit, for example
                        ' 1234567 becomes 123456-7, followed by the contract sequence and name.
                        dbgdbrGrid = Space(7) & Format6(snpRelatorio("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/" & snpRelatorio("Sqcontrato").Value & " - " & snpRelatorio("nmFuncionario").Value
                        Call supImprimeLinha(dbgdbrGrid, "")
                    End If

                    ' Consumes every row with the same matrícula under the same prefix; rows are
                    ' told apart only by matrícula, not by contract sequence.
                    Do While (Left(snpPrimario("cdLotacao").Value, glfTamanhoMascara) = Left(snpRelatorio("cdLotacao").Value, glfTamanhoMascara) Or glfNivelCabecalho = 0) And (glfCdMatricula = snpRelatorio("cdMatricula").Value)

                        glfTTVerba1 += snpRelatorio("vlSalario").Value
                        glfTTVerba2 += snpRelatorio("vlSalarioFinal").Value

                        If dadosSelecaoFuncionario.inAnalitico Then

                            If (glbLinhasRestantes < 2) And Not glbSaltouPagina Then
                                dbgdbrGrid = Chr6(12S)
                                Call supImprimeLinha(dbgdbrGrid, "")
                            End If

                            If glbSaltouPagina Then
                                Call ImprimeCabecalho()
                            End If

                            dbgdbrGrid = Space(132)

                            supMontaLinha(dbgdbrGrid, snpRelatorio("cdverba").Value, 5, "D", 1)
                            supMontaLinha(dbgdbrGrid, Mid(Procuraverba(snpRelatorio("cdverba").Value, ""), 1, 30), 30, "E", 8)
                            supMontaLinha(dbgdbrGrid, Format6(snpRelatorio("vlSalario").Value, "#,###,##0.00", 0, 0), 16, "D", 45)
                            supMontaLinha(dbgdbrGrid, Format6(snpRelatorio("vlSalarioFinal").Value, "#,###,##0.00", 0, 0), 16, "D", 65)

                            ' The percentage is (final / initial - 1) * 100, for example 100 to
                            ' 120 gives 20.00 and 20.00. With no positive initial value there is
                            ' no base, so 100 is printed as the percentage.
                            If snpRelatorio("vlSalario").Value > 0 Then
                                supMontaLinha(dbgdbrGrid, Format6(snpRelatorio("vlSalarioFinal").Value - snpRelatorio("vlSalario").Value, "0.00", 0, 0), 14, "D", 85)
                                supMontaLinha(dbgdbrGrid, Format6(((snpRelatorio("vlSalarioFinal").Value / snpRelatorio("vlSalario").Value) - 1) * 100, "0.00", 0, 0), 14, "D", 103)
                            Else
                                supMontaLinha(dbgdbrGrid, Format6(snpRelatorio("vlSalarioFinal").Value - snpRelatorio("vlSalario").Value, "0.00", 0, 0), 14, "D", 85)
                                supMontaLinha(dbgdbrGrid, Format6(100, "0.00", 0, 0), 14, "D", 103)
                            End If

                            Call supImprimeLinha(dbgdbrGrid, "")

                        End If

                        ' Verba sums go to the row of its code and to the column of the current
                        ' lotação level, or column 0 without header levels; Quebrar_nivel_primario
                        ' prints and rolls them up.
                        glfVerbasNivel(snpRelatorio("cdverba").Value, If(glfNivelCabecalho = 0, 0, snpPrimario("nrNivel").Value)).cdverba = Format6(snpRelatorio("cdverba").Value, "0000", 0, 0)
                        glfVerbasNivel(snpRelatorio("cdverba").Value, If(glfNivelCabecalho = 0, 0, snpPrimario("nrNivel").Value)).dsVerba = Procuraverba(snpRelatorio("cdverba").Value, "")
                        glfVerbasNivel(snpRelatorio("cdverba").Value, If(glfNivelCabecalho = 0, 0, snpPrimario("nrNivel").Value)).vlVerba += snpRelatorio("vlSalario").Value
                        ' vlComplemento holds a value that may not yet be numeric, so it is set to
                        ' "0" before being added to.
                        If Not IsNumeric6(glfVerbasNivel(snpRelatorio("cdverba").Value, If(glfNivelCabecalho = 0, 0, snpPrimario("nrNivel").Value)).vlComplemento.Value) Then
                            glfVerbasNivel(snpRelatorio("cdverba").Value, If(glfNivelCabecalho = 0, 0, snpPrimario("nrNivel").Value)).vlComplemento.Value = "0"
                        End If
                        glfVerbasNivel(snpRelatorio("cdverba").Value, If(glfNivelCabecalho = 0, 0, snpPrimario("nrNivel").Value)).vlComplemento.Value = CDbl(glfVerbasNivel(snpRelatorio("cdverba").Value, If(glfNivelCabecalho = 0, 0, snpPrimario("nrNivel").Value)).vlComplemento.Value) + snpRelatorio("vlSalarioFinal").Value

                        ' Level money totals used by the total line of Quebrar_nivel_primario and
                        ' summed into parents by Analisa_Quebra_Primario.
                        brkPrimarios(snpPrimario("nrNivel").Value).valor1 += snpRelatorio("vlSalario").Value
                        brkPrimarios(snpPrimario("nrNivel").Value).valor2 += snpRelatorio("vlSalarioFinal").Value

                        glfImprimeTotal = True

                        snpRelatorio.MoveNext()

                        If snpRelatorio.EOF Then Exit Do
                    Loop

                    ' Fewer than 3 lines left starts a new page before the employee total.
                    If (glbLinhasRestantes < 3) And Not glbSaltouPagina Then
                        dbgdbrGrid = Chr6(12S)
                        Call supImprimeLinha(dbgdbrGrid, "")
                    End If

                    If glbSaltouPagina Then
                        Call ImprimeCabecalho()
                    End If

                    dbgdbrGrid = Space(132)

                    If dadosSelecaoFuncionario.inAnalitico Then
                        supMontaLinha(dbgdbrGrid, "Total do Funcionário................. ", 38, "E", 8)
                        supMontaLinha(dbgdbrGrid, Format6(glfTTVerba1, "#,###,##0.00", 0, 0), 16, "D", 45)
                        supMontaLinha(dbgdbrGrid, Format6(glfTTVerba2, "#,###,##0.00", 0, 0), 16, "D", 65)

                        ' Same rule as per verba: the percentage uses the first-month total as
                        ' base, and 100 is printed when it is not positive.
                        If glfTTVerba1 > 0 Then
                            supMontaLinha(dbgdbrGrid, Format6((glfTTVerba2 - glfTTVerba1), "#,###,##0.00", 0, 0), 14, "D", 85)
                            supMontaLinha(dbgdbrGrid, Format6((((glfTTVerba2 / glfTTVerba1) - 1) * 100), "#,###,##0.00", 0, 0), 14, "D", 103)
                        Else
                            supMontaLinha(dbgdbrGrid, Format6(glfTTVerba2 - glfTTVerba1, "#,###,##0.00", 0, 0), 14, "D", 85)
                            supMontaLinha(dbgdbrGrid, Format6(100, "#,###,##0.00", 0, 0), 14, "D", 103)
                        End If

                        Call supImprimeLinha(dbgdbrGrid, "")
                        dbgdbrGrid = ""
                        Call supImprimeLinha(dbgdbrGrid, "")
                    End If
                    glfVerba1Total += glfTTVerba1
                    glfVerba2Total += glfTTVerba1


                    If snpRelatorio.EOF Then Exit Do
                Loop

                If snpRelatorio.EOF Then Exit Do
                ' Without header levels the middle loop has already consumed every row, so one
                ' pass is enough.
                If glfNivelCabecalho = 0 Then Exit Do

                glfImprimeCabecalhoCargo = 0
                glfImprimeCabecalho = True
                dbgdbrGrid = Space(132)

            Loop
            ' Closes every open level down to slot 0, printing the verba summary and the general
            ' total.
            Call Analisa_Quebra_Primario(0)
            supFinalizaRelatorio(Nothing)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
            Exit Sub
        Finally
            If snpRelatorio IsNot Nothing Then snpRelatorio.Close()
            If glfTabelaWork <> "Funcionario" Then
                Call subTabWorkFuncionarioDelecao(glfTabelaWork)
            End If

            DestroiTabelaTemp()

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Clears the grid and reloads calculation types, shows the selection's dates in the read-only
    ''' masks, then reselects "Folha Mensal" and the first category.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try
            Call InicializaObjetos()

            mskdtReferencia.Text = Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)
            MskDtReferenciaFinal.Text = Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)

            mskdtReferencia.Enabled = False
            MskDtReferenciaFinal.Enabled = False
            cboCategoria.Enabled = True

            Call supVoltaCampo(cboTipoCalculo)
            cboTipoCalculo.ListIndex = Procura_listindex(cboTipoCalculo, "Folha Mensal")

            cboCategoria.ListIndex = 0

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try


    End Sub

    ''' <summary>
    ''' Configures which options the shared selection form shows, opens it, then copies the chosen
    ''' period back.
    ''' </summary>
    Private Sub cmdSeleciona_Click()

        Try
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"


            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

            mskdtReferencia.Text = Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)
            MskDtReferenciaFinal.Text = Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)
            ' Reference dates are pinned to day 01 of each month, so they compare equal to the
            ' competence dates used in ProcessaFuncionarios.
            glfDataReferencia = "01/" & Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)
            glfDataReferenciaFinal = "01/" & Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Creates the work table whose columns match both the INSERT in ProcessaFuncionarios and the
    ''' fields read while printing. Returns False on failure so printing stops.
    ''' </summary>
    Private Function CriaTabelaTemp() As Boolean

        Try
            If Not (supCreateRecordset(String.Format("CREATE TABLE [dbo].[{0}] (
            [cdLotacao] [varchar] (50) NULL 
            ,[nmFuncionario] [varchar] (50) NULL 
            ,[cdMatricula] [float] NULL 
            ,[cdVerba] [smallint] NULL 
            ,[sqContrato] [smallint] NULL 
            ,[cdVinculoEmpregaticio] [smallint] NULL 
            ,[cdOrganograma] [smallint] NULL 
            ,[vlSalario] [money] NULL 
            ,[vlSalarioFinal] [money] NULL)", Trim(glfNomeTabela)), 0, modComum.glbDatabaseWork, modComum.glbDataBaseWorkODBC, SULibrary.TipoRecordset.trSQLPassThrough, SULibrary.modSUSQL.glbPlataforma)) Then
                Return (False)
            End If

            Return (True)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
            Return (False)
        End Try
    End Function

    ''' <summary>
    ''' DROP TABLE IF EXISTS does nothing when the table is absent, so this can run on every exit
    ''' path of printing.
    ''' </summary>
    Private Sub DestroiTabelaTemp()

        supCreateRecordset(String.Format("DROP TABLE IF EXISTS {0}", glfNomeTabela),
            128,
            modComum.glbDatabaseWork,
            modComum.glbDataBaseWorkODBC,
            SULibrary.TipoRecordset.trSQLPassThrough,
            SULibrary.modSUSQL.glbPlataforma)

    End Sub

    ''' <summary>
    ''' Removes the selected grid row by shifting later entries down one slot and shrinking the
    ''' array. Example: with rows 1..3, deleting row 2 copies row 3 into 2 and leaves 2 rows. If
    ''' none remain, a blank row is added so the grid still has one.
    ''' </summary>
    Private Sub ExcluiLinha()
        Dim Cont As Short

        If trgVerbas.RowIndex > 0 Then
            For Cont = trgVerbas.RowIndex + 1 To trgVerbas.Rows
                glfVerbas(Cont - 1).campo1 = glfVerbas(Cont).campo1
                glfVerbas(Cont - 1).campo2 = glfVerbas(Cont).campo2
            Next

            ReDim Preserve glfVerbas(UBound6(glfVerbas, 1) - 1)

            If UBound6(glfVerbas, 1) = 0 Then
                Call IncluiNovaLinha()
                Exit Sub
            End If
            trgVerbas.Rows = UBound6(glfVerbas, 1)
            trgVerbas.Refresh(0)
        End If
    End Sub

    Public Sub Form_Load()

        Try
            ajustaPropriedadesPadrao(Form)

            ' The work table name is built from the timer value when the form loads, and is reused
            ' by every print from this form.
            Me.glfNomeTabela = "TMP" & Format6(Timer6(), "000000", 0, 0)

            '**************************************************************************************************
            '*  Inicializa objetos
            '*
            Call InicializaObjetos()

            ' Overrides the "Folha Mensal" preselection made by carregaTpCalculo with the third
            ' list entry.
            cboTipoCalculo.ListIndex = 2
            mskdtReferencia.Text = Format6(DateAdd6("m", -1, modComum.glbDtRef), "mm/yyyy", 0, 0)
            MskDtReferenciaFinal.Text = Format6(modComum.glbDtRef, "mm/yyyy", 0, 0)

            ' The default period is the month before glbDtRef through glbDtRef itself;
            ' cmdSeleciona_Click later replaces it.
            dadosSelecaoFuncionario.dtDe = Format6(DateAdd6("m", -1, modComum.glbDtRef), "dd/mm/yyyy", 0, 0)
            dadosSelecaoFuncionario.dtAte = modComum.glbDtRef

            glfDataReferencia = dadosSelecaoFuncionario.dtDe
            glfDataReferenciaFinal = dadosSelecaoFuncionario.dtAte

            ' Set on the shared selection data for as long as this form is open; Form_Unload
            ' clears it.
            dadosSelecaoFuncionario.inOrganogramaQuebra = True
            trgVerbas.Column(1).HelpButton = True
            ' Category order matters: index 0 disables the category filter in
            ' trgVerbas_ButtonClick, and CarregaTodasVerbas filters by the text's first letter.
            cboCategoria.AddItem("Verba Específica", -1)
            cboCategoria.AddItem("Provento", -1)
            cboCategoria.AddItem("Desconto", -1)
            cboCategoria.AddItem("Vantagem", -1)
            cboCategoria.AddItem("Formadora", -1)

            cboCategoria.ListIndex = 0

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' On Error Resume Next lets the unload finish even if clearing the flag or sending keys fails.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)

        On Error Resume Next

        dadosSelecaoFuncionario.inOrganogramaQuebra = False

        ' When glbChamadoIGcetil is set, sends Alt+F4 after unloading.
        If glbChamadoIGcetil Then
            Call modRotinas.SendKeys("%{F4}", False)
        End If
    End Sub

    ''' <summary>
    ''' Prints the column header, starting a new page unless one was just started. The layout is
    ''' verba at 1 (width 5), description at 8 (30), the two values at 45 and 65 (16 each), the
    ''' difference at 85 (14) and the percentage at 103 (14). The last column ends at 116, the
    ''' length of the dash rules.
    ''' </summary>
    Private Sub ImprimeCabecalho()
        Dim dbgdbrGrid As String

        If Not glbSaltouPagina Then
            dbgdbrGrid = Chr6(12S)
            Call supImprimeLinha(dbgdbrGrid, "")
        End If

        dbgdbrGrid = Space(132)

        ' When the filter is by vínculo, the header first names the current row's vínculo and its
        ' description.
        If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "V" Then
            supMontaLinha(dbgdbrGrid, snpRelatorio("cdVinculoEmpregaticio").Value & " - " & modComum.BuscaDescricao("VinculoEmpregaticio", snpRelatorio("cdVinculoEmpregaticio").Value, "cdVinculoEmpregaticio", "dsVinculoEmpregaticio", ""), 80, "E", 1)
            Call supImprimeLinha(dbgdbrGrid, "")
        End If

        dbgdbrGrid = String6(116, "-")
        Call supImprimeLinha(dbgdbrGrid, "")
        dbgdbrGrid = Space(132)
        supMontaLinha(dbgdbrGrid, "VERBA", 5, "D", 1)
        supMontaLinha(dbgdbrGrid, "DESCRIÇÃO", 30, "E", 8)
        supMontaLinha(dbgdbrGrid, "VALOR EM " & Format6(glfDataReferencia, "mm/yyyy", 0, 0), 16, "D", 45)
        supMontaLinha(dbgdbrGrid, "VALOR EM " & Format6(glfDataReferenciaFinal, "mm/yyyy", 0, 0), 16, "D", 65)
        supMontaLinha(dbgdbrGrid, "VARIAÇÃO EM R$", 14, "D", 85)
        supMontaLinha(dbgdbrGrid, "VARIAÇÃO EM %", 14, "D", 103)
        Call supImprimeLinha(dbgdbrGrid, "")
        dbgdbrGrid = String6(116, "-")
        Call supImprimeLinha(dbgdbrGrid, "")
        glfSaltaLinhasCabecalho = 0
    End Sub

    ''' <summary>
    ''' Prints the names of the open lotação slots 1..parNivel, each indented by as many spaces as
    ''' its slot level. It is preceded by two blank lines when a total was just printed.
    ''' </summary>
    Private Sub ImprimeNomeLotacoes(ByVal parNivel As Short)

        Dim Cont As Short
        Dim dbgdbrGrid As String

        If glfNivelCabecalho Then
            If glfSaltaLinhasCabecalho Then
                dbgdbrGrid = ""
                Call supImprimeLinha(dbgdbrGrid, "")
                dbgdbrGrid = ""
                Call supImprimeLinha(dbgdbrGrid, "")
            End If
            For Cont = 1 To parNivel
                dbgdbrGrid = String6(brkPrimarios(Cont).Nivel, " ") & brkPrimarios(Cont).nome
                Call supImprimeLinha(dbgdbrGrid, "<N>")
            Next
            dbgdbrGrid = ""
            Call supImprimeLinha(dbgdbrGrid, "")
            glfSaltaLinhasCabecalho = 0
        End If
    End Sub

    ''' <summary>
    ''' Adds one blank entry; the grid row count equals the upper bound because index 0 is unused.
    ''' </summary>
    Private Sub IncluiNovaLinha()

        ReDim Preserve glfVerbas(UBound6(glfVerbas, 1) + 1)
        trgVerbas.Rows = UBound6(glfVerbas, 1)
        trgVerbas.Refresh(0)
    End Sub

    ''' <summary>
    ''' A nonzero ZeraNivel clears the slot. Otherwise the slot is labelled with its own index as
    ''' level: slot 0 is "Geral", and deeper slots take the current snpPrimario lotação, with the
    ''' masked code, a dash and the name. The money sums are always zeroed.
    ''' </summary>
    Private Sub Inicializa_Nivel_Primario(ByVal Nivel As Short, Optional ByVal ZeraNivel As Short = 0)
        If ZeraNivel Then
            brkPrimarios(Nivel).Nivel = 0
            brkPrimarios(Nivel).cdLotacao = ""
            brkPrimarios(Nivel).nome = ""
        Else
            brkPrimarios(Nivel).Nivel = Nivel
            If Nivel = 0 Then
                brkPrimarios(Nivel).cdLotacao = ""
                ' Quebrar_nivel_primario recognises the general level by this exact name.
                brkPrimarios(Nivel).nome = "Geral"
            Else
                brkPrimarios(Nivel).cdLotacao = snpPrimario("cdLotacao").Value
                brkPrimarios(Nivel).nome = supEditaMascara(snpPrimario("cdLotacao").Value, glfMascara) & "-" & snpPrimario("nmLotacao").Value
            End If
        End If
        brkPrimarios(Nivel).valor1 = 0
        brkPrimarios(Nivel).valor2 = 0
        brkPrimarios(Nivel).valor3 = 0
    End Sub

    ''' <summary>
    ''' Leaves the grid with a single blank row and reloads the calculation types. The combo is
    ''' cleared first, so repeated calls do not duplicate entries.
    ''' </summary>
    Private Sub InicializaObjetos()

        ReDim glfVerbas(0)

        trgVerbas.Clear()
        trgVerbas.Refresh(0)
        trgVerbas.Rows = 0
        Call IncluiNovaLinha()
        trgVerbas.Enabled = True

        trgVerbas.Clear()
        trgVerbas.Refresh(0)
        cboTipoCalculo.Clear()
        Call carregaTpCalculo()

    End Sub

    ''' <summary>
    ''' Empties the work table, then for each selected employee and each non-blank grid verba reads
    ''' that verba's ficha financeira rows for the two reference months and the chosen calculation
    ''' type. It inserts one work row holding both values. When parTodos is false, only the first
    ''' employee is processed. Cancelling the progress window sets glbRelatorioCancelado and leaves
    ''' at once.
    ''' </summary>
    Private Sub ProcessaFuncionarios(ByVal parTodos As Short)

        Dim sql As String
        Dim Cont As Short
        Dim snpFichaFinanceira As DAORecordset
        Dim glfVlMensalInicial As Double
        Dim glfVlMensalFinal As Double

        Try

            ' Starting with an empty table means a repeated print never sees rows from an earlier
            ' run.
            sql = String.Format("DELETE FROM {0}", glfNomeTabela)
            If Not supCreateRecordset(sql, 0, modComum.glbDatabaseWork, modComum.glbDataBaseWorkODBC, SULibrary.TipoRecordset.trSQLPassThrough, SULibrary.modSUSQL.glbPlataforma) Then Exit Sub

            ' The normal cursor is shown while the progress window is up; the Finally block puts
            ' the hourglass back for the caller.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            Using FormProcessamento As New clsInstanciaProgresso("Aguarde...", 1, True, "", "", "", "", True)

                FormProcessamento.FormProcessamento.Redesign("Processando funcionários", True, frmWaitProgressType.wptWithSubProcess, "", "", snpFuncionario.RecordCount, 0)
                snpFuncionario.MoveFirst()
                Do While Not snpFuncionario.EOF
                    FormProcessamento.FormProcessamento.SetProcessMessage(snpFuncionario("cdMatricula").Value & "/" & snpFuncionario("Sqcontrato").Value & ": " & snpFuncionario("nmFuncionario").Value)

                    FormProcessamento.FormProcessamento.SetSubProcessMax(UBound6(glfVerbas, 1) - 1)
                    DoEvents6()
                    If FormProcessamento.Cancelado Then
                        glbRelatorioCancelado = True
                        Exit Sub
                    End If

                    For Cont = 1 To UBound6(glfVerbas, 1)
                        If FormProcessamento.Cancelado Then
                            glbRelatorioCancelado = True
                            Exit Sub
                        End If

                        If glfVerbas(Cont).campo1 <> "" Then

                            FormProcessamento.FormProcessamento.SetSubProcessMessage("Verba: " & glfVerbas(Cont).campo1)
                            DoEvents6()
                            sql = "SELECT fichafinanceira.vlmensal, FichaFinanceira.DtCompetencia, Verba.tpCategoria FROM fichafinanceira, Verba "
                            sql = sql & " WHERE fichafinanceira.cdmatricula = " & snpFuncionario("cdMatricula").Value
                            sql = sql & " AND fichafinanceira.SqContrato = " & snpFuncionario("Sqcontrato").Value
                            sql = sql & " AND (Fichafinanceira.dtCompetencia = #" & Format6(glfDataReferencia, "mm/dd/yyyy", 0, 0) & "#"
                            sql = sql & " OR  Fichafinanceira.dtCompetencia = #" & Format6(glfDataReferenciaFinal, "mm/dd/yyyy", 0, 0) & "#)"
                            sql = sql & " AND fichafinanceira.TpCalculo = " & cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex)
                            sql = sql & " AND fichafinanceira.cdVerba = " & glfVerbas(Cont).campo1
                            sql = sql & " AND Verba.cdVerba = FichaFinanceira.cdVerba"

                            If Not supCreateRecordset(sql, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.trDynaset, SULibrary.modSUSQL.glbPlataforma, snpFichaFinanceira) Then Exit Sub

                            sql = "INSERT INTO " & glfNomeTabela
                            sql = sql & "(CdMatricula,sqContrato,cdVinculoEmpregaticio,"
                            sql = sql & "nmFuncionario,cdOrganograma,cdLotacao,cdVerba,vlSalario,vlSalarioFinal) values ("
                            sql = sql & snpFuncionario("cdMatricula").Value & ","
                            sql = sql & snpFuncionario("Sqcontrato").Value & ","
                            sql = sql & snpFuncionario("cdVinculoEmpregaticio").Value & ","
                            ' The name is written as a double-quoted literal with embedded quotes
                            ' doubled by supDuplicaAspas.
                            sql = sql & """" & supDuplicaAspas(snpFuncionario("nmFuncionario").Value) & ""","
                            sql = sql & dadosSelecaoFuncionario.cdOrganograma & ",'"
                            sql = sql & snpFuncionario("cdLotacao").Value & "',"
                            Try
                                ' A row is inserted only when at least one month has data. A month
                                ' with no row stays 0, for example only the final month at 150
                                ' inserts 0 and 150. When several rows share a date, the last one
                                ' read wins.
                                If Not snpFichaFinanceira.EOF Then
                                    sql = sql & glfVerbas(Cont).campo1 & ","
                                    glfVlMensalFinal = 0
                                    glfVlMensalInicial = 0
                                    Do While Not snpFichaFinanceira.EOF
                                        If snpFichaFinanceira("DtCompetencia").Value = CDate6(glfDataReferencia) Then glfVlMensalInicial = snpFichaFinanceira("VlMensal").Value
                                        If snpFichaFinanceira("DtCompetencia").Value = CDate6(glfDataReferenciaFinal) Then glfVlMensalFinal = snpFichaFinanceira("VlMensal").Value
                                        snpFichaFinanceira.MoveNext()
                                    Loop

                                    ' Values go through supConverteNumeroFormatoAmericano so the
                                    ' SQL gets a period as the decimal separator.
                                    sql = sql & supConverteNumeroFormatoAmericano(glfVlMensalInicial) & "," & supConverteNumeroFormatoAmericano(glfVlMensalFinal) & ")"

                                    If Not supCreateRecordset(sql, 0, modComum.glbDatabaseWork, modComum.glbDataBaseWorkODBC, SULibrary.TipoRecordset.trSQLPassThrough, SULibrary.modSUSQL.glbPlataforma) Then Exit Sub
                                End If
                            Finally
                                snpFichaFinanceira.Close()
                            End Try

                        End If
                        FormProcessamento.FormProcessamento.IncrementSubProcess()
                    Next

                    If Not parTodos Then
                        Exit Sub
                    End If

                    FormProcessamento.FormProcessamento.IncrementProcess()
                    snpFuncionario.MoveNext()
                Loop

            End Using
            Exit Sub
        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        End Try
    End Sub

    ''' <summary>
    ''' Closes level Nivel. It prints one line per verba with a nonzero sum at that level; for level
    ''' 0 it first prints a "Resumo por verba" title. It then adds those sums into level Nivel-1 and
    ''' clears them, and prints the level's total line from brkPrimarios. Example: verba 10 with
    ''' 100/120 at level 2 is printed, then level 1 gains 100/120 and the level-2 entry becomes 0.
    ''' </summary>
    Private Sub Quebrar_nivel_primario(ByVal Nivel As Short)

        Dim Contador As Short
        Dim imprimir As String
        Dim dbgdbrGrid As String = ""

        ' Levels deeper than the totalization level print nothing and keep their sums in place.
        If Nivel > dadosSelecaoFuncionario.nrNivelTotalizacao Then Exit Sub

        If Not glfImprimeTotal Then Exit Sub
        ' Fewer than 3 lines left forces a new page and header before the summary.
        If ((glbLinhasRestantes < 3) And Not glbSaltouPagina) Then
            imprimir = Chr6(12S)
            Call supImprimeLinha(imprimir, "")
            glbSaltouPagina = True
            Call ImprimeCabecalho()
        End If

        If brkPrimarios(Nivel).nome = "Geral" Then
            dbgdbrGrid = Space(132)

            imprimir = ""
            Call supImprimeLinha(imprimir, "")

            supMontaLinha(dbgdbrGrid, "Resumo por verba", 30, "E", 8)
            Call supImprimeLinha(dbgdbrGrid, "")
            imprimir = ""
            Call supImprimeLinha(imprimir, "")
            dbgdbrGrid = Space(132)
        End If

        For Contador = 1 To UBound6(glfVerbasNivel, 1)
            If glfVerbasNivel(Contador, Nivel).vlVerba > 0 Or Val(glfVerbasNivel(Contador, Nivel).vlComplemento.Value) > 0 Then
                dbgdbrGrid = Space(132)

                supMontaLinha(dbgdbrGrid, glfVerbasNivel(Contador, Nivel).cdverba, 5, "D", 1)
                supMontaLinha(dbgdbrGrid, Mid(glfVerbasNivel(Contador, Nivel).dsVerba, 1, 30), 30, "E", 8)
                supMontaLinha(dbgdbrGrid, Format6(funFormataValor(glfVerbasNivel(Contador, Nivel).vlVerba, 2), "###,###,##0.00", 0, 0), 16, "D", 45)
                supMontaLinha(dbgdbrGrid, Format6(funFormataValor(glfVerbasNivel(Contador, Nivel).vlComplemento.Value, 2), "###,###,##0.00", 0, 0), 16, "D", 65)

                glfTTVerba1 += glfVerbasNivel(Contador, Nivel).vlVerba
                ' Difference and percentage columns are filled only for levels 0 to 2; deeper
                ' levels show just the two values.
                If Nivel < 3 Then
                    If CDbl(glfVerbasNivel(Contador, Nivel).vlVerba) = 0 Then
                        supMontaLinha(dbgdbrGrid, Format6((CDbl(glfVerbasNivel(Contador, Nivel).vlComplemento.Value) - CDbl(glfVerbasNivel(Contador, Nivel).vlVerba)), "0.00", 0, 0), 14, "D", 85)
                        supMontaLinha(dbgdbrGrid, Format6(100, "0.00", 0, 0), 14, "D", 103)
                    Else
                        supMontaLinha(dbgdbrGrid, Format6((CDbl(glfVerbasNivel(Contador, Nivel).vlComplemento.Value) - CDbl(glfVerbasNivel(Contador, Nivel).vlVerba)), "0.00", 0, 0), 14, "D", 85)
                        supMontaLinha(dbgdbrGrid, Format6((((CDbl(glfVerbasNivel(Contador, Nivel).vlComplemento.Value) / CDbl(glfVerbasNivel(Contador, Nivel).vlVerba)) - 1) * 100), "0.00", 0, 0), 14, "D", 103)
                    End If
                End If
                If Not dadosSelecaoFuncionario.inAnalitico Then
                    If dadosSelecaoFuncionario.nrNivelTotalizacao >= Nivel Then
                        Call supImprimeLinha(dbgdbrGrid, "")
                    End If
                Else
                    Call supImprimeLinha(dbgdbrGrid, "")
                End If
                dbgdbrGrid = Space(132)

            End If
            If (Nivel > 0) Then
                ' cdverba was stored as a "0000" formatted string; it is compared as a number, so
                ' only used slots are rolled up.
                If glfVerbasNivel(Contador, Nivel).cdverba > 0 Then
                    glfVerbasNivel(Contador, Nivel - 1).cdverba = glfVerbasNivel(Contador, Nivel).cdverba
                    glfVerbasNivel(Contador, Nivel - 1).dsVerba = glfVerbasNivel(Contador, Nivel).dsVerba
                    glfVerbasNivel(Contador, Nivel - 1).vlVerba = glfVerbasNivel(Contador, Nivel - 1).vlVerba + glfVerbasNivel(Contador, Nivel).vlVerba
                    If Not IsNumeric6(glfVerbasNivel(Contador, Nivel - 1).vlComplemento.Value) Then
                        glfVerbasNivel(Contador, Nivel - 1).vlComplemento.Value = "0"
                    End If
                    glfVerbasNivel(Contador, Nivel - 1).vlComplemento.Value = CDbl(glfVerbasNivel(Contador, Nivel - 1).vlComplemento.Value) + CDbl(glfVerbasNivel(Contador, Nivel).vlComplemento.Value)
                    glfVerbasNivel(Contador, Nivel).cdverba = 0
                    glfVerbasNivel(Contador, Nivel).dsVerba = ""
                    glfVerbasNivel(Contador, Nivel).vlVerba = 0
                    glfVerbasNivel(Contador, Nivel).vlComplemento.Value = "0"
                End If
            End If
        Next


        dbgdbrGrid = Space(132)
        ' The label is "Total " plus the level name and dots, cut to 53 characters so it fits
        ' before the first value column at 45.
        supMontaLinha(dbgdbrGrid, Left("Total " & brkPrimarios(Nivel).nome & " " & String6(25, "."), 53), 53, "E", 8)
        If brkPrimarios(Nivel).nome <> "Geral" Then
            If (brkPrimarios(Nivel).valor1 > 0) Or (brkPrimarios(Nivel).valor2 > 0) Then
                imprimir = ""
                Call supImprimeLinha(imprimir, "")
                supMontaLinha(dbgdbrGrid, Format6(brkPrimarios(Nivel).valor1, "#,###,##0.00", 0, 0), 16, "D", 45)
                supMontaLinha(dbgdbrGrid, Format6(brkPrimarios(Nivel).valor2, "#,###,##0.00", 0, 0), 16, "D", 65)
                If brkPrimarios(Nivel).valor1 > 0 Then
                    supMontaLinha(dbgdbrGrid, Format6((brkPrimarios(Nivel).valor2 - brkPrimarios(Nivel).valor1), "0.00", 0, 0), 14, "D", 85)
                    supMontaLinha(dbgdbrGrid, Format6(((brkPrimarios(Nivel).valor2 / brkPrimarios(Nivel).valor1) - 1) * 100, "0.00", 0, 0), 14, "D", 103)
                Else
                    supMontaLinha(dbgdbrGrid, Format6((brkPrimarios(Nivel).valor2 - brkPrimarios(Nivel).valor1), "0.00", 0, 0), 14, "D", 85)
                    supMontaLinha(dbgdbrGrid, Format6(100, "0.00", 0, 0), 14, "D", 103)
                End If
                Call supImprimeLinha(dbgdbrGrid, "")
            End If
            glfTTVerba1Geral = 0
            glfTTVerba2Geral = 0
        Else
            imprimir = ""
            Call supImprimeLinha(imprimir, "")
            If (brkPrimarios(Nivel).valor1 > 0) Or (brkPrimarios(Nivel).valor2 > 0) Then
                supMontaLinha(dbgdbrGrid, Format6(brkPrimarios(Nivel).valor1, "#,###,##0.00", 0, 0), 16, "D", 45)
                supMontaLinha(dbgdbrGrid, Format6(brkPrimarios(Nivel).valor2, "#,###,##0.00", 0, 0), 16, "D", 65)
                If brkPrimarios(Nivel).valor1 > 0 Then
                    supMontaLinha(dbgdbrGrid, Format6((brkPrimarios(Nivel).valor2 - brkPrimarios(Nivel).valor1), "0.00", 0, 0), 14, "D", 85)
                    supMontaLinha(dbgdbrGrid, Format6(((brkPrimarios(Nivel).valor2 / brkPrimarios(Nivel).valor1) - 1) * 100, "0.00", 0, 0), 14, "D", 103)
                Else
                    supMontaLinha(dbgdbrGrid, Format6((brkPrimarios(Nivel).valor2 - brkPrimarios(Nivel).valor1), "0.00", 0, 0), 14, "D", 85)
                    supMontaLinha(dbgdbrGrid, Format6(100, "0.00", 0, 0), 14, "D", 103)
                End If
                Call supImprimeLinha(dbgdbrGrid, "")
            End If
        End If
        ' Asks the printing loop to show lotação names again, preceded by two blank lines.
        glfImprimeCabecalho = True
        glfSaltaLinhasCabecalho = True
    End Sub

    Public Sub trgVerbas_Click()

        Try
            ' The description column is read-only, so a click on it moves to the code column.
            If trgVerbas.ColumnIndex = 2 Then
                trgVerbas.ColumnIndex = 1
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the generic table lookup on Verba through the glb* globals read by supConsultaTabela.
    ''' The first category, index 0, lists all verbas without filtering. A chosen code is written
    ''' into the grid, followed by a TAB keystroke.
    ''' </summary>
    Public Sub trgVerbas_ButtonClick()
        Try
            glbNomeTabela = "Verba"
            glbCampo = "cdVerba dsVerba"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdVerba"
            glbSQL = "SELECT cdVerba,dsVerba FROM Verba "

            If cboCategoria.ListIndex > 0 Then
                glbSQL = glbSQL & " where tpCategoria = '" & Mid(cboCategoria.Text, 1, 1) & "'"
            End If

            glbSQL = glbSQL & " ORDER BY dsVerba"

            glbNomeDatabase = ""
            glbConnect = modComum.glbDatabaseEmpresaODBC.Connect

            Call supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                Call supTGItemSelect(trgVerbas)
                Call modRotinas.SendKeys("{TAB}", False)
                ' Resets the shared selection global so the next lookup starts empty.
                glbItemSelect = Null6
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' An empty grid has no row to move within, so nothing happens; column 3 is redirected to
    ''' column 2.
    ''' </summary>
    Public Sub trgVerbas_ColumnChange()
        Try
            If UBound6(glfVerbas, 1) = 0 Then Exit Sub

            If trgVerbas.ColumnIndex = 3 Then
                trgVerbas.ColumnIndex = 2
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The grid asks for cell text on demand, and Row is used directly as the glfVerbas index.
    ''' </summary>
    Public Sub trgVerbas_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgVerbas.Fetch
        Try
            Select Case col
                Case 1
                    Value = Trim(glfVerbas(Row).campo1)
                Case 2
                    Value = glfVerbas(Row).campo2
            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgVerbas_RowInsert(ByVal Row As Integer)

        Try
            Call IncluiNovaLinha()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgVerbas_RowDelete(ByVal Row As Integer)
        Try
            Call ExcluiLinha()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates a typed verba code. An unchanged value is accepted, and a duplicate of another row
    ''' or a code with no description is rejected with Cancel. Zero clears the description.
    ''' Non-numeric text makes CShort throw, which goes to supTrataErro.
    ''' </summary>
    Public Sub trgVerbas_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgVerbas.CellValidate
        Dim Cont As Short

        Try
            If Not supValidaCampo(trgVerbas) Then Exit Sub

            Select Case col
                Case 1
                    If glfVerbas(Row).campo1 = Value Then Exit Sub

                    If Trim(Value) <> "" Then
                        If CShort(Value) Then
                            For Cont = 1 To UBound6(glfVerbas, 1)
                                ' Duplicates are compared after formatting with "0", so "010"
                                ' typed here matches a stored "10"; the same pass keeps
                                ' glfCdMaiorVerba up to date.
                                If glfVerbas(Cont).campo1 = Format6(Value, "0", 0, 0) And Not (Cont = Row) Then
                                    Call supSMsgBox("Verba já informada.", vbOKOnly + vbExclamation)
                                    Call modRotinas.SendKeys("{HOME}", False)
                                    Cancel = True
                                    Exit Sub
                                Else
                                    If Val(glfVerbas(Cont).campo1) > glfCdMaiorVerba Then
                                        glfCdMaiorVerba = Val(glfVerbas(Cont).campo1)
                                    End If
                                End If
                            Next
                            glfVerbas(Row).campo2 = (Procuraverba(CStr(CShort(Value)), ""))
                            If glfVerbas(Row).campo2 = "" Then
                                Call supSMsgBox("Verba não cadastrada.", vbOKOnly + vbExclamation)
                                Call modRotinas.SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub
                            End If
                        Else
                            glfVerbas(Row).campo2 = ""
                        End If
                    End If
                    glfVerbas(Row).campo1 = Value
            End Select

            trgVerbas.Refresh(0)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Hands the owning form to SUControlador.
    ''' </summary>
    Public Sub New(parForm As ISUForm)

        MyBase.New(parForm)

    End Sub


End Class
