' Loads an employee contract's function history from MovimentoFuncao into the shared LocMovimento
' array. It also keeps a parallel ArrayAnterior snapshot of each row as it was read, so later code
' can compare edits against the loaded state. Per row it also fetches a payslip location from
' FichaFinanceiraHeader, falling back to BuscaInformacaoFuncionario. Two helpers answer yes/no
' lookups against the local and Organograma tables. All queries go through supCreateRecordset with
' the company database globals and share glbSQL.
Option Strict Off
Option Explicit On

Imports GP.DAO
Imports GARMETIX.GP.Library
Imports GP.Comum
Imports GP.Dominio
Imports GARMETIX.GP.Utils
Imports GARMETIX.GP.Library.GPModulo
Imports LayoutsESocial
Imports GARMETIX.GP.Library.Forms
Imports SU.IntegracaoGFIP.Especificas
Imports VBLibrary
Imports SULibrary
Imports SUControls

Partial Public Class clrMovimentoFuncao
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Fills LocMovimento and ArrayAnterior for the matricula in LoccdMatricula and the contract
    ''' typed in mskSqContrato, then sizes the trgMovimentoFuncao grid from the array's upper bound.
    ''' </summary>
    Private Sub FuncionarioEspecifico()

        Dim snpLocalContraCheque As VBLibrary.DAORecordset = Nothing

        ' mskSqContrato.Text goes through Val, so an empty or non-numeric entry becomes 0 in the
        ' filter.
        glbSQL = "Select * from MovimentoFuncao where cdMatricula = " & CStr(LoccdMatricula) & " and sqContrato = " & Val(mskSqContrato.Text)

        ' Not of the returned flag is 0 only when the call reports True, so the block runs only
        ' after a successful open; otherwise nothing is loaded and the grid is left untouched.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Readonly_dao, SULibrary.modSUSQL.glbPlataforma, snpMovimentoFuncao)) = 0 Then
            If Not snpMovimentoFuncao.EOF Then
                ' The delete button is enabled only when the contract already has rows, and even
                ' then only if supPermiteExclusao allows it for this form.
                sbbButtonBar.Buttons("Exclui").Enabled = SULibrary.supPermiteExclusao(Form, False, False)
                ' DAO reports an exact RecordCount only after the cursor has visited the last
                ' record, so the move to the end and back is needed before sizing the arrays.
                snpMovimentoFuncao.MoveLast(0)
                snpMovimentoFuncao.MoveFirst()
                ' ReDim gives indices 0 to RecordCount, but the loop starts at 1, so slot 0 is
                ' never filled here; three records use slots 1 to 3 of a four-slot array.
                ReDim LocMovimento(snpMovimentoFuncao.RecordCount)
                ReDim ArrayAnterior(snpMovimentoFuncao.RecordCount)
                For locContador = 1 To snpMovimentoFuncao.RecordCount
                    ' Guid.Parse throws if the stored UId text is not a valid GUID.
                    LocMovimento(locContador).Uid = System.Guid.Parse(CStr(snpMovimentoFuncao!UId.Value))
                    LocMovimento(locContador).campo1 = snpMovimentoFuncao!cdFuncao.Value
                    LocMovimento(locContador).campo2 = ProcuraFuncao(snpMovimentoFuncao!cdFuncao.Value)
                    LocMovimento(locContador).campo3 = snpMovimentoFuncao!tpPagamentoFuncao.Value
                    LocMovimento(locContador).campo4 = snpMovimentoFuncao!CdMotivo.Value
                    LocMovimento(locContador).campo5 = snpMovimentoFuncao!nrSequenciaFaixa.Value
                    ' These two fields are overwritten on every pass, so after the loop they hold
                    ' the values of the last record read.
                    locNrSequenciaFaixa = snpMovimentoFuncao!nrSequenciaFaixa.Value
                    LocNrSequenciaLimite = snpMovimentoFuncao!nrSequenciaFaixaLimite.Value
                    LocMovimento(locContador).campo6 = snpMovimentoFuncao!nrSequenciaFaixaLimite.Value
                    LocMovimento(locContador).campo8 = VB6Methods.Format6(snpMovimentoFuncao!dtInicio.Value, "dd/mm/yyyy", 0, 0)
                    LocMovimento(locContador).campo9 = VB6Methods.Format6(snpMovimentoFuncao!dtFim.Value, "dd/mm/yyyy", 0, 0)
                    LocMovimento(locContador).campo10 = CStr(snpMovimentoFuncao!cdFuncaoCargo.Value)
                    LocMovimento(locContador).campo11 = snpMovimentoFuncao!cdGrupoFaixaSalarial.Value
                    LocMovimento(locContador).campo14 = CStr(snpMovimentoFuncao!cdEstruturaSalarial.Value)
                    LocMovimento(locContador).campo12 = snpMovimentoFuncao!cdlocal.Value
                    ' campo13 is always set to "0" for loaded rows.
                    LocMovimento(locContador).campo13 = "0"
                    LocMovimento(locContador).campo7 = CStr(If(IsNull(snpMovimentoFuncao!cdSituacaoContrato.Value), "", snpMovimentoFuncao!cdSituacaoContrato.Value))
                    ' A null or zero titular matricula is shown as an empty string, and in that
                    ' case campo21 is left at its default instead of getting a looked-up name.
                    If IsNull(snpMovimentoFuncao!cdMatriculaTitular.Value) Then
                        LocMovimento(locContador).campo15 = ""
                    ElseIf snpMovimentoFuncao!cdMatriculaTitular.Value = 0 Then
                        LocMovimento(locContador).campo15 = ""
                    Else
                        LocMovimento(locContador).campo15 = snpMovimentoFuncao!cdMatriculaTitular.Value
                        LocMovimento(locContador).campo21 = modGPLIB.ProcuraPessoa(snpMovimentoFuncao!cdMatriculaTitular.Value)
                    End If
                    ' Same rule for the titular contract: null or 0 becomes an empty string.
                    If IsNull(snpMovimentoFuncao!sqContratoTitular.Value) Then
                        LocMovimento(locContador).campo16 = ""
                    ElseIf snpMovimentoFuncao!sqContratoTitular.Value = 0 Then
                        LocMovimento(locContador).campo16 = ""
                    Else
                        LocMovimento(locContador).campo16 = snpMovimentoFuncao!sqContratoTitular.Value
                    End If
                    ' Looks for a type-1 FichaFinanceiraHeader entry of the same matricula and
                    ' contract in the month this function period starts.
                    glbSQL = "SELECT TOP 1 cdLocalContraCheque FROM FichaFinanceiraHeader"
                    glbSQL = glbSQL & " WHERE cdMatricula = " & CStr(LoccdMatricula) & " and sqContrato = " & Val(mskSqContrato.Text)
                    glbSQL = glbSQL & "   AND tpRegistro = 1"
                    ' The competence date is day 1 of dtInicio's month, rebuilt as month/day/year
                    ' and wrapped in # as a Jet date literal; a start in month 3 is matched
                    ' against day 1 of month 3.
                    glbSQL = glbSQL & "   AND dtCompetencia = #" & VB6Methods.Format6("01/" & VB6Methods.Format6(snpMovimentoFuncao!dtInicio.Value, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                    ' If this lookup fails, the routine returns at once with the rows loaded so
                    ' far and does not reach the grid sizing.
                    If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Readonly_dao, SULibrary.modSUSQL.glbPlataforma, snpLocalContraCheque)) <> 0 Then Exit Sub
                    If Not snpLocalContraCheque.EOF Then
                        LocMovimento(locContador).campo17 = CStr(snpLocalContraCheque!cdLocalContracheque.Value)
                    Else
                        ' With no payslip entry for that month, the location comes from
                        ' BuscaInformacaoFuncionario's cdLocalCCheque value for the employee.
                        LocMovimento(locContador).campo17 = BuscaInformacaoFuncionario(CStr(snpMovimentoFuncao!cdMatricula.Value), CStr(snpMovimentoFuncao!Sqcontrato.Value), "cdLocalCCheque")
                    End If
                    snpLocalContraCheque.Close()
                    LocMovimento(locContador).campo20 = snpMovimentoFuncao!inAvaliacao.Value
                    ' From here nulls are mapped to 0, so these numeric fields never carry a null
                    ' into the array.
                    LocMovimento(locContador).campo24 = If(IsNull(snpMovimentoFuncao!inSomenteBaseTpoServ.Value), 0, snpMovimentoFuncao!inSomenteBaseTpoServ.Value)
                    LocMovimento(locContador).campo18 = If(IsNull(snpMovimentoFuncao!nrNivelCargo.Value), 0, snpMovimentoFuncao!nrNivelCargo.Value)

                    LocMovimento(locContador).campo26 = If(IsNull(snpMovimentoFuncao!cdTipoFerias.Value), 0, snpMovimentoFuncao!cdTipoFerias.Value)

                    LocMovimento(locContador).campo27 = If(IsNull(snpMovimentoFuncao!cdVinculoEmpregaticio.Value), 0, snpMovimentoFuncao!cdVinculoEmpregaticio.Value)
                    LocMovimento(locContador).campo28 = If(IsNull(snpMovimentoFuncao!cdFundoPrevidencia.Value), 0, snpMovimentoFuncao!cdFundoPrevidencia.Value)
                    LocMovimento(locContador).campo29 = If(IsNull(snpMovimentoFuncao!nrInscricaoFundoPrev.Value), 0, snpMovimentoFuncao!nrInscricaoFundoPrev.Value)

                    ' The pension fund dates are copied only when they hold a valid date;
                    ' otherwise campo30 and campo31 keep their ReDim defaults.
                    If VB6Methods.IsDate6(snpMovimentoFuncao!dtinicioFundoPrev.Value) Then LocMovimento(locContador).campo30 = snpMovimentoFuncao!dtinicioFundoPrev.Value
                    If VB6Methods.IsDate6(snpMovimentoFuncao!dtFimFundoPrev.Value) Then LocMovimento(locContador).campo31 = snpMovimentoFuncao!dtFimFundoPrev.Value

                    ' The snapshot is copied field by field, so ArrayAnterior keeps its own values
                    ' even after the grid edits LocMovimento.
                    ArrayAnterior(locContador).Uid = LocMovimento(locContador).Uid
                    ArrayAnterior(locContador).campo1 = LocMovimento(locContador).campo1
                    ArrayAnterior(locContador).campo2 = LocMovimento(locContador).campo2
                    ArrayAnterior(locContador).campo3 = LocMovimento(locContador).campo3
                    ArrayAnterior(locContador).campo4 = LocMovimento(locContador).campo4
                    ArrayAnterior(locContador).campo5 = LocMovimento(locContador).campo5
                    ArrayAnterior(locContador).campo6 = LocMovimento(locContador).campo6
                    ArrayAnterior(locContador).campo7 = LocMovimento(locContador).campo7
                    ArrayAnterior(locContador).campo8 = LocMovimento(locContador).campo8
                    ArrayAnterior(locContador).campo9 = LocMovimento(locContador).campo9
                    ArrayAnterior(locContador).campo10 = LocMovimento(locContador).campo10
                    ArrayAnterior(locContador).campo11 = LocMovimento(locContador).campo11
                    ArrayAnterior(locContador).campo12 = LocMovimento(locContador).campo12
                    ArrayAnterior(locContador).campo13 = LocMovimento(locContador).campo13
                    ArrayAnterior(locContador).campo15 = LocMovimento(locContador).campo15
                    ArrayAnterior(locContador).campo16 = LocMovimento(locContador).campo16
                    ArrayAnterior(locContador).campo17 = LocMovimento(locContador).campo17
                    ArrayAnterior(locContador).campo18 = LocMovimento(locContador).campo18
                    ArrayAnterior(locContador).campo19 = LocMovimento(locContador).campo19
                    ArrayAnterior(locContador).campo20 = LocMovimento(locContador).campo20
                    ArrayAnterior(locContador).campo21 = LocMovimento(locContador).campo21
                    ArrayAnterior(locContador).campo22 = LocMovimento(locContador).campo22
                    ArrayAnterior(locContador).campo23 = LocMovimento(locContador).campo23
                    ArrayAnterior(locContador).campo24 = LocMovimento(locContador).campo24
                    ArrayAnterior(locContador).campo25 = LocMovimento(locContador).campo25
                    ArrayAnterior(locContador).campo26 = LocMovimento(locContador).campo26
                    ArrayAnterior(locContador).campo27 = LocMovimento(locContador).campo27
                    ArrayAnterior(locContador).campo28 = LocMovimento(locContador).campo28
                    ArrayAnterior(locContador).campo29 = LocMovimento(locContador).campo29
                    ArrayAnterior(locContador).campo30 = LocMovimento(locContador).campo30
                    ArrayAnterior(locContador).campo31 = LocMovimento(locContador).campo31

                    snpMovimentoFuncao.MoveNext()
                Next locContador

                ' The grid row count is read from LocMovimento only after IncluiNovaLinha returns,
                ' so any resize it makes is reflected in the grid.
                Call IncluiNovaLinha()
                trgMovimentoFuncao.Rows = VB6ArrayMethods.UBound6(LocMovimento, 1)
                ' The grid is moved to its last line only when the array's upper bound is
                ' positive.
                If VB6ArrayMethods.UBound6(LocMovimento, 1) > 0 Then supTGPosicionaUltimaLinha(trgMovimentoFuncao)
            Else
                ' With no records, the arrays keep whatever size they had before this call, and
                ' IncluiNovaLinha and the grid sizing still run.
                Call IncluiNovaLinha()
                trgMovimentoFuncao.Rows = VB6ArrayMethods.UBound6(LocMovimento, 1)
                If VB6ArrayMethods.UBound6(LocMovimento, 1) > 0 Then supTGPosicionaUltimaLinha(trgMovimentoFuncao)
            End If
            snpMovimentoFuncao.Close()
        End If

    End Sub

    '--------------------------------------------------------------------------------------
    Public Function funLocalDesativado(ByVal cdlocal As Short) As Boolean
        Dim snpLocal As VBLibrary.DAORecordset = Nothing
        funLocalDesativado = False
        glbSQL = "Select * from local"

        glbSQL = glbSQL & " where cdlocal =" & cdlocal

        ' Only active locals match this filter, so an empty result is what marks the local as
        ' deactivated.
        glbSQL = glbSQL & "   and dtDesativacaoLocal IS NULL "

        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Readonly_dao, SULibrary.modSUSQL.glbPlataforma, snpLocal)) = 0 Then
            If snpLocal.EOF = True Then
                funLocalDesativado = True
            End If
            snpLocal.Close()
        End If

    End Function

    '--------------------------------------------------------------------------------------
    Private Function funTipoOrganograma(ByVal POrganograma As Object) As Boolean

        Dim Local_sql As String
        Local_sql = "SELECT * FROM Organograma "

        Dim locSnpOrganograma As VBLibrary.DAORecordset = Nothing

        funTipoOrganograma = False
        ' POrganograma is concatenated into the SQL unquoted, so it must convert to a numeric
        ' literal for the filter to parse.
        If (Not supCreateRecordset(Local_sql & " Where  " & " cdOrganograma = " & POrganograma & " And invincularTodosLocais = -1", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Readonly_dao, SULibrary.modSUSQL.glbPlataforma, locSnpOrganograma)) = 0 Then
            If locSnpOrganograma.EOF = False Then
                funTipoOrganograma = True
            End If
            locSnpOrganograma.Close()
        End If

    End Function

End Class
