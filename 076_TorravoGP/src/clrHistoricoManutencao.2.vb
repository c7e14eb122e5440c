' Maintains the salary history of one employee contract. Once an employee and contract are chosen,
' MontaGrid loads the non-simulated HistoricoSalarial rows into arraysalario, HabilitaExcluirLinha
' decides which rows stay locked, the rows are copied into arraysalarioANT, and the audit rows are
' loaded into arraysalarioLOG. Two virtual grids read these arrays through their Fetch handlers.
' Both grids use one column numbering, which Click, ButtonClick and CellValidate also depend on.
' CellValidate checks each edited cell and writes it back into arraysalario. The lookup and key
' handlers refuse changes to rows whose month is at or after locDataHistoricoControle, or whose
' inPodeExcluirLinha is False, and FetchAttributes shades locked rows.
Option Explicit

Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports SUControls
Imports SULibrary

Partial Public Class clrHistoricoManutencao

#Region " Variaveis do Formulário"

    Private Declare Function GetSystemMetrics Lib "user32" _
    (ByVal nIndex As Short) As Integer

    ''' <summary>
    ''' Fills arraysalarioLOG with the audit rows of the current glbCdMatricula/glbSqContrato,
    ''' newest dtLOG first, and sizes trgSalarioLOG to match. It must run after Limpa_Grid has reset
    ''' arraysalarioLOG to a single slot, because rows are appended after whatever is already there.
    ''' </summary>
    Private Sub CarregaHistoricoSalarialLOG()
        Dim rs As DAORecordset
        Dim tmpInSistema As VB6FixedString
        tmpInSistema = New VB6FixedString(10)
        Dim tmpItens(0) As Object

        ' The block runs only when supCreateRecordset returns True. When the query fails, the LOG
        ' grid keeps its previous row count and rs is not touched.
        If (Not supCreateRecordset(
            "Select * from HistoricoSalarialLOG " &
            "where CdMatricula = " & glbCdMatricula &
            " and SqContrato = " & glbSqContrato &
            " order by dtLOG DESC",
            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot,
            glbPlataforma, rs)) = 0 Then

            If Not rs.EOF Then
                Do While Not rs.EOF
                    ' Grows the array by one. Slot 0 is never filled, so the records sit at
                    ' indexes 1..UBound and match the grid rows 1..Rows.
                    ReDim Preserve arraysalarioLOG(UBound6(arraysalarioLOG, 1) + 1)

                    If rs("InSistema").Value = "I" Then
                        tmpInSistema.Value = "Importação"
                    ElseIf rs("InSistema").Value = "S" Then
                        tmpInSistema.Value = "Sistema"
                    ElseIf rs("InSistema").Value = "" Then
                        tmpInSistema.Value = "Usuário"
                    Else
                        tmpInSistema.Value = ""
                    End If

                    ' Codes are copied as read, and each description is fetched with its own
                    ' lookup call per record. A long log therefore costs several lookups per row.
                    arraysalarioLOG(UBound6(arraysalarioLOG, 1)).DtHistorico = rs("DtHistorico").Value
                    arraysalarioLOG(UBound6(arraysalarioLOG, 1)).cdCargo = rs("cdCargo").Value
                    arraysalarioLOG(UBound6(arraysalarioLOG, 1)).dsCargo = BuscaDescricao("Cargo", rs("cdCargo").Value, "cdCargo", "dsCargo", "")
                    arraysalarioLOG(UBound6(arraysalarioLOG, 1)).nrNivelCargo = rs("nrNivelCargo").Value
                    arraysalarioLOG(UBound6(arraysalarioLOG, 1)).dsNivelCargo = BuscaDescricao("CargoSalarioFaixa", rs("nrNivelCargo").Value, "nrNivelCargo", "dsNivelCargo", "")
                    arraysalarioLOG(UBound6(arraysalarioLOG, 1)).cdFuncaoCargo = rs("cdFuncaoCargo").Value
                    arraysalarioLOG(UBound6(arraysalarioLOG, 1)).dsFuncaoCargo = BuscaFuncaoCargo(rs("cdCargo").Value, rs("cdFuncaoCargo").Value)
                    arraysalarioLOG(UBound6(arraysalarioLOG, 1)).inSimulado = rs("inSimulado").Value
                    arraysalarioLOG(UBound6(arraysalarioLOG, 1)).CdMotivo = rs("CdMotivo").Value
                    arraysalarioLOG(UBound6(arraysalarioLOG, 1)).dsMotivo = ProcuraMotivo(rs("CdMotivo").Value, True)
                    arraysalarioLOG(UBound6(arraysalarioLOG, 1)).dtGravacao = rs("dtGravacao").Value
                    arraysalarioLOG(UBound6(arraysalarioLOG, 1)).inMovtoFuncao = rs("inMovtoFuncao").Value
                    arraysalarioLOG(UBound6(arraysalarioLOG, 1)).TpPagamento = rs("TpPagamento").Value
                    arraysalarioLOG(UBound6(arraysalarioLOG, 1)).cdEstruturaSalarial = rs("cdEstruturaSalarial").Value
                    arraysalarioLOG(UBound6(arraysalarioLOG, 1)).dsEstruturaSalarial = BuscaDescricao("SalarioEstrutura", rs("cdEstruturaSalarial").Value, "cdEstruturaSalarial", "dsEstruturaSalarial", "")
                    arraysalarioLOG(UBound6(arraysalarioLOG, 1)).cdGrupoFaixaSalarial = rs("cdGrupoFaixaSalarial").Value
                    arraysalarioLOG(UBound6(arraysalarioLOG, 1)).nrSequenciaFaixa = rs("nrSequenciaFaixa").Value
                    arraysalarioLOG(UBound6(arraysalarioLOG, 1)).dsFaixa = LeituraDescricaoSalarioFaixa(rs("cdEstruturaSalarial").Value, rs("cdGrupoFaixaSalarial").Value, rs("nrSequenciaFaixa").Value)
                    ' The band value is cut to two decimals by TruncaDecimal, while the salary and
                    ' the indicator quotes below are turned into display strings by Format6. The
                    ' array holds text ready to show, not numbers.
                    arraysalarioLOG(UBound6(arraysalarioLOG, 1)).VlSalarioFaixa = TruncaDecimal(rs("VlSalarioFaixa").Value, 2)
                    arraysalarioLOG(UBound6(arraysalarioLOG, 1)).vlSalario = Format6(rs("vlSalario").Value, "###,##,##0.00", 0, 0)
                    arraysalarioLOG(UBound6(arraysalarioLOG, 1)).nrHorasSalarioFaixa = rs("nrHorasSalarioFaixa").Value
                    ' Null validity dates become empty strings, so the string fields never hold
                    ' Null and the grid shows a blank cell.
                    arraysalarioLOG(UBound6(arraysalarioLOG, 1)).dtInicioValidadeSalario = If(IsNull(rs("dtInicioValidadeSalario").Value), "", rs("dtInicioValidadeSalario").Value)
                    arraysalarioLOG(UBound6(arraysalarioLOG, 1)).dtFinalValidadeSalario = If(IsNull(rs("dtFinalValidadeSalario").Value), "", rs("dtFinalValidadeSalario").Value)
                    arraysalarioLOG(UBound6(arraysalarioLOG, 1)).dtValidade = If(IsNull(rs("dtValidade").Value), "", rs("dtValidade").Value)
                    arraysalarioLOG(UBound6(arraysalarioLOG, 1)).DtFinalValidade = If(IsNull(rs("DtFinalValidade").Value), "", rs("DtFinalValidade").Value)
                    arraysalarioLOG(UBound6(arraysalarioLOG, 1)).cdIndicadorSalarioFixo = rs("cdIndicadorSalarioFixo").Value
                    arraysalarioLOG(UBound6(arraysalarioLOG, 1)).dsIndicadorSalarioFixo = BuscaDescricao("IndicadorEconomico", rs("cdIndicadorSalarioFixo").Value, "cdIndicador", "dsIndicador", "")
                    arraysalarioLOG(UBound6(arraysalarioLOG, 1)).vlCotacaoIndicadorFixo = Format6(rs("vlCotacaoIndicadorFixo").Value, "#,##,##0.00000", 0, 0)
                    arraysalarioLOG(UBound6(arraysalarioLOG, 1)).cdIndicadorSalarioFaixa = rs("cdIndicadorSalarioFaixa").Value
                    arraysalarioLOG(UBound6(arraysalarioLOG, 1)).dsIndicadorSalarioFaixa = BuscaDescricao("IndicadorEconomico", rs("cdIndicadorSalarioFaixa").Value, "cdIndicador", "dsIndicador", "")
                    arraysalarioLOG(UBound6(arraysalarioLOG, 1)).vlCotacaoIndicadorFaixa = Format6(rs("vlCotacaoIndicadorFaixa").Value, "#,##,##0.00000", 0, 0)
                    arraysalarioLOG(UBound6(arraysalarioLOG, 1)).InSistema = rs("InSistema").Value
                    arraysalarioLOG(UBound6(arraysalarioLOG, 1)).cdMatricula = rs("cdMatricula").Value
                    arraysalarioLOG(UBound6(arraysalarioLOG, 1)).Sqcontrato = rs("Sqcontrato").Value
                    arraysalarioLOG(UBound6(arraysalarioLOG, 1)).dtLog = Format6(rs("dtLog").Value, "dd/mm/yyyy HH:MM:SS", 0, 0)
                    arraysalarioLOG(UBound6(arraysalarioLOG, 1)).cdUsuario = rs("cdUsuario").Value
                    arraysalarioLOG(UBound6(arraysalarioLOG, 1)).nmCompletoUsuario = rs("nmCompletoUsuario").Value
                    arraysalarioLOG(UBound6(arraysalarioLOG, 1)).inOrigemLog = rs("inOrigemLog").Value

                    rs.MoveNext()
                Loop
            End If
            ' The recordset is closed on both the empty and the non-empty path before the grid is
            ' resized.
            rs.Close()
            ' Rows equals UBound because slot 0 is excluded. With five log records UBound is 5 and
            ' the grid shows 5 rows.
            trgSalarioLOG.Rows = UBound6(arraysalarioLOG, 1)
            ' Refresh(0) redraws the whole grid so that Fetch is queried again for the new rows.
            trgSalarioLOG.Refresh(0)
        End If
    End Sub

    ''' <summary>
    ''' Sets inPodeExcluirLinha on every loaded row and picks the reference month that is stored in
    ''' locDataHistoricoControle. It relies on arraysalario being ordered by DtHistorico and
    ''' dtGravacao descending, as MontaGrid loads it: the first match found in each scan is then the
    ''' most recent one. The flag must already be False on every row, because the final pass leaves
    ''' some rows untouched.
    ''' </summary>
    Private Sub HabilitaExcluirLinha()
        Dim ContLinhaAtual As Short
        Dim qtRegistrosFolhaAtual As Short
        Dim dataHistoricoAnterior As String
        Dim DtGravacaoHistoricoAtual As String
        Dim linha As Short

        'verifica se existe mais de um movimento de carga inicial para o mesmo mês/ano que o glbDtRef
        qtRegistrosFolhaAtual = 0
        dataHistoricoAnterior = ""
        DtGravacaoHistoricoAtual = ""

        ' First pass: counts the rows with inMovtoFuncao "0" in the same year/month as glbDtRef.
        ' It keeps the dtGravacao of the first one, which is the latest recorded because of the
        ' descending order.
        For linha = 1 To UBound6(arraysalario, 1)
            If arraysalario(linha).inMovtoFuncao = "0" Then
                ' Both sides are formatted as "yyyy/mm", so a plain string comparison orders them
                ' by month. For example, "2024/02" < "2024/03".
                If Format6(arraysalario(linha).DtHistorico, "yyyy/mm", 0, 0) = Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                    qtRegistrosFolhaAtual = qtRegistrosFolhaAtual + 1
                    If DtGravacaoHistoricoAtual = "" Then
                        DtGravacaoHistoricoAtual = arraysalario(linha).dtGravacao
                    End If
                End If
            End If
        Next

        ' se não há movimento de carga inicial para a folha atual,
        ' pesquisa o primeiro movimento de carga inicial para o mês/ano anterior mais atual ao glbDtRef
        If qtRegistrosFolhaAtual = 0 Then
            ' Looks for the first "0" row in an earlier month. Because of the descending order,
            ' this is the closest month before glbDtRef. When there is none, dataHistoricoAnterior
            ' stays empty.
            For linha = 1 To UBound6(arraysalario, 1)
                If arraysalario(linha).inMovtoFuncao = "0" Then
                    If Format6(arraysalario(linha).DtHistorico, "yyyy/mm", 0, 0) < Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                        dataHistoricoAnterior = arraysalario(linha).DtHistorico
                        DtGravacaoHistoricoAtual = arraysalario(linha).dtGravacao
                        Exit For
                    End If
                End If
            Next
        Else
            ' If the current month has at least one "0" row, glbDtRef itself becomes the reference
            ' and DtGravacaoHistoricoAtual keeps the stamp found in the first pass.
            dataHistoricoAnterior = glbDtRef
        End If

        ' The reference is shared with the grid handlers. ButtonClick, the key handlers,
        ' CellValidate and the calendar default all compare row months against it.
        locDataHistoricoControle = dataHistoricoAnterior

        ' Final pass, for example with reference 03/2024 and stamp A. A 04/2024 row stays locked.
        ' A 01/2024 row becomes editable. Among the 03/2024 rows with inMovtoFuncao "0", the one
        ' stamped A stays locked and one stamped B becomes editable.
        For ContLinhaAtual = 1 To UBound6(arraysalario, 1)
            'compara o mes/ano atual dos historicos com o mes/ano do historico anterior
            Select Case Format6(arraysalario(ContLinhaAtual).DtHistorico, "yyyy/mm", 0, 0)
                ' Months before the reference month can be edited and deleted.
                Case Is < Format6(dataHistoricoAnterior, "yyyy/mm", 0, 0)
                    arraysalario(ContLinhaAtual).inPodeExcluirLinha = True
                ' Months after the reference month are locked.
                Case Is > Format6(dataHistoricoAnterior, "yyyy/mm", 0, 0)
                    arraysalario(ContLinhaAtual).inPodeExcluirLinha = False
                Case Is = Format6(dataHistoricoAnterior, "yyyy/mm", 0, 0)
                    ' In the reference month, only "0" rows are decided here. Every "0" row whose
                    ' dtGravacao equals the kept stamp is locked. Other movement types in that
                    ' month keep the False set by MontaGrid.
                    If arraysalario(ContLinhaAtual).inMovtoFuncao = "0" Then
                        If DtGravacaoHistoricoAtual = arraysalario(ContLinhaAtual).dtGravacao Then
                            arraysalario(ContLinhaAtual).inPodeExcluirLinha = False
                        Else
                            arraysalario(ContLinhaAtual).inPodeExcluirLinha = True
                        End If
                    End If
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Appends an empty row that is flagged editable and grows the grid by one. The row has no
    ''' DtHistorico yet, so the date-based locks skip it and FetchAttributes does not shade it.
    ''' </summary>
    Public Sub IncluiNovaLinhaSalario()

        ReDim Preserve arraysalario(UBound6(arraysalario, 1) + 1)
        ' A new row starts as changeable. The ButtonClick and key checks only look at the flag
        ' once a date is filled in.
        arraysalario(UBound6(arraysalario, 1)).inPodeExcluirLinha = True
        trgSalario.Rows = UBound6(arraysalario, 1)
        ' Leaves the grid non-editable after the append.
        trgSalario.Editable = False
    End Sub

    ''' <summary>
    ''' Builds one text line from the row at parIndex and passes it to supLogAtualizacao together
    ''' with the button bar's menu. parAcao selects the source: "INC" and "EXCLUI" read the current
    ''' arraysalario, "ALT" and "EXC" read the snapshot in arraysalarioANT taken at load time. For
    ''' any other action text, DeltaLog stays empty but is still passed on.
    ''' </summary>
    Private Sub MontaLog(ByVal parIndex As Short,
                         ByVal parAcao As String)
        Dim DeltaLog As String = ""

        Select Case parAcao
            ' Current values. The line starts with the action code, then the matricula and
            ' contract, then "name:value" pairs separated by " ;".
            Case "INC", "EXCLUI"
                DeltaLog = parAcao & " Histórico Salarial Manutenção - Matricula:" & glbCdMatricula
                DeltaLog = DeltaLog & " ;Contrato:" & glbSqContrato
                DeltaLog = DeltaLog & " ;DtHistorico:" & arraysalario(parIndex).DtHistorico
                DeltaLog = DeltaLog & " ;cdCargo:" & arraysalario(parIndex).cdCargo
                DeltaLog = DeltaLog & " ;dsCargo:" & arraysalario(parIndex).dsCargo
                DeltaLog = DeltaLog & " ;nrNivelCargo:" & arraysalario(parIndex).nrNivelCargo
                DeltaLog = DeltaLog & " ;dsNivelCargo:" & arraysalario(parIndex).dsNivelCargo
                DeltaLog = DeltaLog & " ;cdFuncaoCargo:" & arraysalario(parIndex).cdFuncaoCargo
                DeltaLog = DeltaLog & " ;dsFuncaoCargo:" & arraysalario(parIndex).dsFuncaoCargo
                DeltaLog = DeltaLog & " ;inSimulado:" & arraysalario(parIndex).inSimulado
                DeltaLog = DeltaLog & " ;CdMotivo:" & arraysalario(parIndex).CdMotivo
                DeltaLog = DeltaLog & " ;dsMotivo:" & arraysalario(parIndex).dsMotivo
                DeltaLog = DeltaLog & " ;dtGravacao:" & arraysalario(parIndex).dtGravacao
                DeltaLog = DeltaLog & " ;inMovtoFuncao:" & arraysalario(parIndex).inMovtoFuncao
                DeltaLog = DeltaLog & " ;TpPagamento:" & arraysalario(parIndex).TpPagamento
                DeltaLog = DeltaLog & " ;cdEstruturaSalarial:" & arraysalario(parIndex).cdEstruturaSalarial
                DeltaLog = DeltaLog & " ;dsEstruturaSalarial:" & arraysalario(parIndex).dsEstruturaSalarial
                DeltaLog = DeltaLog & " ;cdGrupoFaixaSalarial:" & arraysalario(parIndex).cdGrupoFaixaSalarial
                DeltaLog = DeltaLog & " ;nrSequenciaFaixa:" & arraysalario(parIndex).nrSequenciaFaixa
                DeltaLog = DeltaLog & " ;dsFaixa:" & arraysalario(parIndex).dsFaixa
                DeltaLog = DeltaLog & " ;VlSalarioFaixa:" & arraysalario(parIndex).VlSalarioFaixa
                DeltaLog = DeltaLog & " ;vlSalario:" & arraysalario(parIndex).vlSalario
                DeltaLog = DeltaLog & " ;nrHorasSalarioFaixa:" & arraysalario(parIndex).nrHorasSalarioFaixa
                DeltaLog = DeltaLog & " ;dtInicioValidadeSalario:" & arraysalario(parIndex).dtInicioValidadeSalario
                DeltaLog = DeltaLog & " ;dtFinalValidadeSalario:" & arraysalario(parIndex).dtFinalValidadeSalario
                DeltaLog = DeltaLog & " ;dtValidade:" & arraysalario(parIndex).dtValidade
                DeltaLog = DeltaLog & " ;dtFinalValidade:" & arraysalario(parIndex).DtFinalValidade
                DeltaLog = DeltaLog & " ;cdIndicadorSalarioFixo:" & arraysalario(parIndex).cdIndicadorSalarioFixo
                DeltaLog = DeltaLog & " ;dsIndicadorSalarioFixo:" & arraysalario(parIndex).dsIndicadorSalarioFixo
                DeltaLog = DeltaLog & " ;vlCotacaoIndicadorFixo:" & arraysalario(parIndex).vlCotacaoIndicadorFixo
                DeltaLog = DeltaLog & " ;cdIndicadorSalarioFaixa:" & arraysalario(parIndex).cdIndicadorSalarioFaixa
                DeltaLog = DeltaLog & " ;dsIndicadorSalarioFaixa:" & arraysalario(parIndex).dsIndicadorSalarioFaixa
                DeltaLog = DeltaLog & " ;vlCotacaoIndicadorFaixa:" & arraysalario(parIndex).vlCotacaoIndicadorFaixa
                DeltaLog = DeltaLog & " ;InSistema:" & arraysalario(parIndex).InSistema
                DeltaLog = DeltaLog & " ;DtGeracao:" & arraysalario(parIndex).DtGeracao
            ' Values as loaded, read from arraysalarioANT, so parIndex must fall within the
            ' snapshot taken by MontaGrid.
            Case "ALT", "EXC"
                DeltaLog = parAcao & " Histórico Salarial Manutenção - Matricula:" & glbCdMatricula
                DeltaLog = DeltaLog & " ;Contrato:" & glbSqContrato
                DeltaLog = DeltaLog & " ;DtHistorico:" & arraysalarioANT(parIndex).DtHistorico
                DeltaLog = DeltaLog & " ;cdCargo:" & arraysalarioANT(parIndex).cdCargo
                DeltaLog = DeltaLog & " ;dsCargo:" & arraysalarioANT(parIndex).dsCargo
                DeltaLog = DeltaLog & " ;nrNivelCargo:" & arraysalarioANT(parIndex).nrNivelCargo
                DeltaLog = DeltaLog & " ;dsNivelCargo:" & arraysalarioANT(parIndex).dsNivelCargo
                DeltaLog = DeltaLog & " ;cdFuncaoCargo:" & arraysalarioANT(parIndex).cdFuncaoCargo
                DeltaLog = DeltaLog & " ;dsFuncaoCargo:" & arraysalarioANT(parIndex).dsFuncaoCargo
                DeltaLog = DeltaLog & " ;inSimulado:" & arraysalarioANT(parIndex).inSimulado
                DeltaLog = DeltaLog & " ;CdMotivo:" & arraysalarioANT(parIndex).CdMotivo
                DeltaLog = DeltaLog & " ;dsMotivo:" & arraysalarioANT(parIndex).dsMotivo
                DeltaLog = DeltaLog & " ;dtGravacao:" & arraysalarioANT(parIndex).dtGravacao
                DeltaLog = DeltaLog & " ;inMovtoFuncao:" & arraysalarioANT(parIndex).inMovtoFuncao
                DeltaLog = DeltaLog & " ;TpPagamento:" & arraysalarioANT(parIndex).TpPagamento
                DeltaLog = DeltaLog & " ;cdEstruturaSalarial:" & arraysalarioANT(parIndex).cdEstruturaSalarial
                DeltaLog = DeltaLog & " ;dsEstruturaSalarial:" & arraysalarioANT(parIndex).dsEstruturaSalarial
                DeltaLog = DeltaLog & " ;cdGrupoFaixaSalarial:" & arraysalarioANT(parIndex).cdGrupoFaixaSalarial
                DeltaLog = DeltaLog & " ;nrSequenciaFaixa:" & arraysalarioANT(parIndex).nrSequenciaFaixa
                DeltaLog = DeltaLog & " ;dsFaixa:" & arraysalarioANT(parIndex).dsFaixa
                DeltaLog = DeltaLog & " ;VlSalarioFaixa:" & arraysalarioANT(parIndex).VlSalarioFaixa
                DeltaLog = DeltaLog & " ;vlSalario:" & arraysalarioANT(parIndex).vlSalario
                DeltaLog = DeltaLog & " ;nrHorasSalarioFaixa:" & arraysalarioANT(parIndex).nrHorasSalarioFaixa
                DeltaLog = DeltaLog & " ;dtInicioValidadeSalario:" & arraysalarioANT(parIndex).dtInicioValidadeSalario
                DeltaLog = DeltaLog & " ;dtFinalValidadeSalario:" & arraysalarioANT(parIndex).dtFinalValidadeSalario
                DeltaLog = DeltaLog & " ;dtValidade:" & arraysalarioANT(parIndex).dtValidade
                DeltaLog = DeltaLog & " ;dtFinalValidade:" & arraysalarioANT(parIndex).DtFinalValidade
                DeltaLog = DeltaLog & " ;cdIndicadorSalarioFixo:" & arraysalarioANT(parIndex).cdIndicadorSalarioFixo
                DeltaLog = DeltaLog & " ;dsIndicadorSalarioFixo:" & arraysalarioANT(parIndex).dsIndicadorSalarioFixo
                DeltaLog = DeltaLog & " ;vlCotacaoIndicadorFixo:" & arraysalarioANT(parIndex).vlCotacaoIndicadorFixo
                DeltaLog = DeltaLog & " ;cdIndicadorSalarioFaixa:" & arraysalarioANT(parIndex).cdIndicadorSalarioFaixa
                DeltaLog = DeltaLog & " ;dsIndicadorSalarioFaixa:" & arraysalarioANT(parIndex).dsIndicadorSalarioFaixa
                DeltaLog = DeltaLog & " ;vlCotacaoIndicadorFaixa:" & arraysalarioANT(parIndex).vlCotacaoIndicadorFaixa
                DeltaLog = DeltaLog & " ;InSistema:" & arraysalarioANT(parIndex).InSistema
                DeltaLog = DeltaLog & " ;DtGeracao:" & arraysalarioANT(parIndex).DtGeracao
        End Select
        ' Every action, including an unknown one, ends in this call.
        supLogAtualizacao(sbbButtonBar.Menu, DeltaLog)
    End Sub

#End Region

#Region " Grid de Salarios "

    ''' <summary>
    ''' Moves focus off description columns onto the code column to their left (3→2, 5→4, 7→6,
    ''' 15→14, 18→17, 27→26, 30→29, and 10→9). This keeps the cursor on cells that CellValidate or
    ''' the lookup button handle.
    ''' </summary>
    Public Sub trgSalario_Click()
        Try
            ' A row without a date is forced to column 1 first. 1 matches none of the cases below,
            ' so a blank row always starts at the date.
            If arraysalario(trgSalario.RowIndex).DtHistorico = "" Then
                trgSalario.ColumnIndex = 1
            End If
            Select Case trgSalario.ColumnIndex
                Case 3
                    trgSalario.ColumnIndex = 2
                Case 5
                    trgSalario.ColumnIndex = 4
                Case 7
                    trgSalario.ColumnIndex = 6
                Case 10
                    trgSalario.ColumnIndex = 9
                Case 15
                    trgSalario.ColumnIndex = 14
                Case 18
                    trgSalario.ColumnIndex = 17
                Case 27
                    trgSalario.ColumnIndex = 26
                Case 30
                    trgSalario.ColumnIndex = 29
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the lookup dialog for the focused cell. Each case fills the shared glb* query globals
    ''' that supConsultaTabela reads. The chosen value is then pushed into the cell as if it had
    ''' been typed. Rows that already have a date are refused when they are locked by month or by
    ''' flag.
    ''' </summary>
    Public Sub trgSalario_ButtonClick()
        Try

            ' Both the matricula and the contract fields must be filled, or nothing happens.
            If Not supCampoPreenchido(txtCdMatricula) Then Exit Sub
            If Not supCampoPreenchido(mskSqContrato) Then Exit Sub

            If arraysalario(trgSalario.RowIndex).DtHistorico <> "" Then
                ' "yyyymm" strings compare as months. With a control date of 15/03/2024, a row
                ' dated 10/03/2024 gives "202403" >= "202403" and is refused, while 28/02/2024
                ' passes.
                If Format6(arraysalario(trgSalario.RowIndex).DtHistorico, "yyyymm", 0, 0) >= Format6(locDataHistoricoControle, "yyyymm", 0, 0) Then
                    Call supSMsgBox("O registro atual não pode ser alterado.", 48)
                    Exit Sub
                End If
                If arraysalario(trgSalario.RowIndex).inPodeExcluirLinha = False Then
                    Call supSMsgBox("O registro atual não pode ser alterado.", 48)
                    Exit Sub
                End If
            End If

            ' Cleared so that the check after the dialog tells a real selection apart from a
            ' cancel.
            glbItemSelect = ""

            ' The default source is the company database. Platform 1 passes the DAO database name
            ' with no connect string, and any other platform passes the ODBC connect string with
            ' no name. Some cases below override this.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            ' The column numbers match those in trgSalario_Fetch: 1 date, 2 reason, 4 job, 6
            ' level, 8 function, 14 structure, 16 band group, 17 band sequence, 26 and 29
            ' indicators.
            Select Case trgSalario.ColumnIndex
                Case 1
                    ' The calendar opens one month before the control date. This is the latest
                    ' month CellValidate accepts. The chosen date comes back through
                    ' glbdtCalendario.
                    glbdtCalendario = Format6(DateAdd6("m", -1, locDataHistoricoControle), "dd/mm/yyyy", 0, 0)
                    CType(GPForms.frmCalendario, frmBase).Show(1, Nothing)
                    ' If the calendar returns a non-date, nothing is written. The date is checked
                    ' against the control month again because the user may pick any day.
                    If IsDate6(glbdtCalendario) Then
                        If Format6(glbdtCalendario, "yyyymm", 0, 0) >= Format6(locDataHistoricoControle, "yyyymm", 0, 0) Then
                            Call supSMsgBox("A data deve ser menor que " & Format6(locDataHistoricoControle, "mm/yyyy", 0, 0) & ".", 48)
                            Exit Sub
                        End If
                        arraysalario(trgSalario.RowIndex).DtHistorico = Format6(glbdtCalendario, "dd/mm/yyyy", 0, 0)
                        trgSalario.Text = arraysalario(trgSalario.RowIndex).DtHistorico
                        trgSalario.Refresh(trgSalario.RowIndex)
                    End If
                    ' The date case returns here and skips the generic lookup below.
                    trgSalario.ColumnIndex = 1
                    trgSalario.Refresh(0)
                    Exit Sub
                ' Reasons are read through the general ODBC connection, not the company database,
                ' and rows with inSistema 'S' are left out of the list.
                Case 2
                    glbTituloConsulta = "Motivo Evolução Salarial / Cargo"
                    glbNomeTabela = "MotivoEvolucao"
                    glbCampo = "[cdMotivo][dsMotivo]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbRetorno = "cdMotivo"
                    glbSQL = "SELECT * FROM MotivoEvolucao WHERE inSistema <> 'S'"
                    glbNomeDatabase = ""
                    glbConnect = glbDataBaseODBC.Connect
                Case 4
                    glbTituloConsulta = "Cargo"
                    glbNomeTabela = "Cargo"
                    glbCampo = "[cdCargo][dsCargo]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbTamanhoColunas = "6 30"

                    glbRetorno = "cdCargo"
                    glbSQL = "Select * from Cargo "
                    glbSQL = glbSQL & " order by cdCargo"
                ' The levels list is limited to the row's current cdCargo. Val turns an empty code
                ' into 0.
                Case 6
                    glbTituloConsulta = "Níveis do Cargo"
                    glbNomeTabela = "CargoSalarioFaixa"
                    glbCampo = "[nrNivelCargo][dsNivelCargo]"
                    glbNomeColunas = "[Nível][Descrição}"

                    glbRetorno = "nrNivelcargo"
                    glbSQL = "Select distinct  nrNivelCargo,dsNivelCargo from CargoSalarioFaixa"
                    glbSQL = glbSQL & " where cdCargo = " & Val(arraysalario(trgSalario.RowIndex).cdCargo)
                    glbSQL = glbSQL & " order by dsNivelCargo"
                ' Functions are also filtered by the row's cdCargo, so the job should be set
                ' before the function.
                Case 8
                    glbTituloConsulta = "Funções do Cargo"
                    glbNomeTabela = "CargoFuncao"
                    glbCampo = "[cdFuncao][dsFuncao]"
                    glbNomeColunas = "[Código] [Descrição]"

                    glbRetorno = "cdFuncao"
                    glbSQL = "Select * from CargoFuncao where cdCargo =" & Val(arraysalario(trgSalario.RowIndex).cdCargo)
                ' The structure lookup sets the company connection again, with the same platform
                ' choice as the default above.
                Case 14
                    If glbPlataforma = 1 Then
                        glbConnect = ""
                        glbNomeDatabase = glbDataBaseEmpresa.Name
                    Else
                        glbNomeDatabase = ""
                        glbConnect = glbDatabaseEmpresaODBC.Connect
                    End If

                    glbTituloConsulta = "Salario Estrutura"
                    glbNomeTabela = "SalarioEstrutura"
                    glbCampo = "[cdEstruturaSalarial][dsEstruturaSalarial]"
                    glbNomeColunas = "[Código] [Descrição]"

                    glbRetorno = "cdEstruturaSalarial"
                    glbSQL = "Select * from SalarioEstrutura order by dsEstruturaSalarial"

                ' Groups are filtered by the row's cdEstruturaSalarial, and GROUP BY collapses the
                ' duplicate group/band/description rows.
                Case 16
                    glbTituloConsulta = "Grupos de Faixa Salarial"
                    glbNomeTabela = "SalarioFaixa"
                    glbCampo = "@[cdGrupoFaixaSalarial][cdFaixaSalarial] [dsFaixaSalarial]"
                    glbNomeColunas = "[Grupo][Faixa] [Descrição]"
                    glbTamanhoColunas = "6 7 30"

                    glbRetorno = "cdGrupoFaixaSalarial"
                    glbSQL = "Select cdGrupoFaixaSalarial, cdFaixaSalarial, dsFaixaSalarial"
                    glbSQL = glbSQL & " from SalarioFaixa"
                    glbSQL = glbSQL & " Where cdEstruturaSalarial = " & Val(arraysalario(trgSalario.RowIndex).cdEstruturaSalarial)
                    glbSQL = glbSQL & " group by cdGrupoFaixaSalarial, cdFaixaSalarial, dsFaixaSalarial"
                ' Sequences are filtered by both structure and group, so columns 14 and 16 must be
                ' filled first. The value column is converted with CCUR for display.
                Case 17
                    If glbPlataforma = 1 Then
                        glbConnect = ""
                        glbNomeDatabase = glbDataBaseEmpresa.Name
                    Else
                        glbNomeDatabase = ""
                        glbConnect = glbDatabaseEmpresaODBC.Connect
                    End If

                    glbTituloConsulta = "Salario Faixa"
                    glbNomeTabela = "CargoSalarioFaixa"
                    glbCampo = "[cdGrupoFaixaSalarial][nrSequenciaFaixa]@[cdFaixaSalarial][dsFaixaSalarial][Valor]"
                    glbNomeColunas = "[Grupo][Seq.][Faixa][Descrição][Valor]"
                    glbTamanhoColunas = "5 4 25 20 9"

                    glbRetorno = "nrSequenciaFaixa"
                    glbSQL = "Select SalarioFaixa.cdGrupoFaixaSalarial,SalarioFaixa.nrSequenciaFaixa,SalarioFaixa.cdFaixaSalarial, SalarioFaixa.dsFaixaSalarial, CCUR(SalarioFaixa.vlFaixaSalarial) as Valor"
                    glbSQL = glbSQL & " From SalarioFaixa"
                    glbSQL = glbSQL & " where SalarioFaixa.cdEstruturaSalarial = " & Val(arraysalario(trgSalario.RowIndex).cdEstruturaSalarial)
                    glbSQL = glbSQL & " and SalarioFaixa.cdGrupoFaixaSalarial = " & Val(arraysalario(trgSalario.RowIndex).cdGrupoFaixaSalarial)
                    glbSQL = glbSQL & " order by SalarioFaixa.nrSequenciaFaixa"
                ' Economic indicators come from the general database rather than the company one,
                ' and only those with tpIndicador 'M' are listed.
                Case 26, 29
                    If glbPlataforma = 1 Then
                        glbConnect = ""
                        glbNomeDatabase = glbDatabase.Name
                    Else
                        glbNomeDatabase = ""
                        glbConnect = glbDataBaseODBC.Connect
                    End If

                    glbTituloConsulta = "Indicador Econômico"
                    glbNomeTabela = "IndicadorEconomico"
                    glbCampo = "[CdIndicador][DsIndicador]"
                    glbNomeColunas = "[Código] [Descrição]"

                    glbRetorno = "CdIndicador"
                    glbSQL = "SELECT * FROM IndicadorEconomico where tpIndicador = 'M' ORDER BY DsIndicador"
            End Select

            ' Shows the lookup built from the glb* globals. When nothing is chosen, glbItemSelect
            ' stays empty.
            Call supConsultaTabela("", Nothing)

            ' The selected item is written into the current cell. The TAB keystroke moves on,
            ' which lets the grid raise CellValidate for the new value. glbItemSelect is then
            ' reset.
            If glbItemSelect <> "" Then
                supTGItemSelect(trgSalario)
                SendKeys("{TAB}", False)
                glbItemSelect = Null6
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Supplies each cell of the virtual salary grid from arraysalario. Row indexes map straight
    ''' onto array indexes, so row 1 is arraysalario(1) and slot 0 is never shown.
    ''' </summary>
    Public Sub trgSalario_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgSalario.Fetch
        Try
            ' Negative rows are ignored and Value is left unchanged.
            If Row < 0 Then
                Exit Sub
            End If
            ' Columns 1–33 follow the field order of typSalario. Any other column leaves Value as
            ' the grid passed it.
            Select Case col
                Case 1
                    Value = arraysalario(Row).DtHistorico
                Case 2
                    Value = arraysalario(Row).CdMotivo
                Case 3
                    Value = arraysalario(Row).dsMotivo
                Case 4
                    Value = arraysalario(Row).cdCargo
                Case 5
                    Value = arraysalario(Row).dsCargo
                Case 6
                    Value = arraysalario(Row).nrNivelCargo
                Case 7
                    Value = arraysalario(Row).dsNivelCargo
                Case 8
                    Value = arraysalario(Row).cdFuncaoCargo
                Case 9
                    Value = arraysalario(Row).dsFuncaoCargo
                Case 10
                    Value = arraysalario(Row).inSimulado
                Case 11
                    Value = arraysalario(Row).dtGravacao
                Case 12
                    Value = arraysalario(Row).inMovtoFuncao
                Case 13
                    Value = arraysalario(Row).TpPagamento
                Case 14
                    Value = arraysalario(Row).cdEstruturaSalarial
                Case 15
                    Value = arraysalario(Row).dsEstruturaSalarial
                Case 16
                    Value = arraysalario(Row).cdGrupoFaixaSalarial
                Case 17
                    Value = arraysalario(Row).nrSequenciaFaixa
                Case 18
                    Value = arraysalario(Row).dsFaixa
                Case 19
                    Value = arraysalario(Row).VlSalarioFaixa
                Case 20
                    Value = arraysalario(Row).vlSalario
                Case 21
                    Value = arraysalario(Row).nrHorasSalarioFaixa
                Case 22
                    Value = arraysalario(Row).dtInicioValidadeSalario
                Case 23
                    Value = arraysalario(Row).dtFinalValidadeSalario
                Case 24
                    Value = arraysalario(Row).dtValidade
                Case 25
                    Value = arraysalario(Row).DtFinalValidade
                Case 26
                    Value = arraysalario(Row).cdIndicadorSalarioFixo
                Case 27
                    Value = arraysalario(Row).dsIndicadorSalarioFixo
                Case 28
                    Value = arraysalario(Row).vlCotacaoIndicadorFixo
                Case 29
                    Value = arraysalario(Row).cdIndicadorSalarioFaixa
                Case 30
                    Value = arraysalario(Row).dsIndicadorSalarioFaixa
                Case 31
                    Value = arraysalario(Row).vlCotacaoIndicadorFaixa
                Case 32
                    Value = arraysalario(Row).InSistema
                Case 33
                    Value = arraysalario(Row).DtGeracao
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Decides cell colors for a row. Only rows that have a date and are flagged as locked get a
    ''' black foreground and a fixed background; other rows keep the grid's defaults.
    ''' </summary>
    Public Sub trgSalario_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal col As Short, _
                                   ByRef FgColor As Integer, _
                                   ByRef BgColor As Integer, _
                                   ByRef FontStyle As SUControls.SUGridFontStyle)
        Try
            ' ReferenceRow is set to the row being painted before the array is read.
            trgSalario.ReferenceRow = Row
            ' And does not short-circuit in VB, so both parts are always evaluated. Row must
            ' therefore be a valid index of arraysalario.
            If arraysalario(Row).inPodeExcluirLinha = False And arraysalario(Row).DtHistorico <> "" Then
                FgColor = 0
                BgColor = 14737632
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Focus entering the salary grid goes to the shared grid focus routine.
    ''' </summary>
    Public Sub trgSalario_Enter()
        Try
            supTGGotFocus(trgSalario)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Any row insertion appends at the end through IncluiNovaLinhaSalario. The Row argument is not
    ''' used, so no row is inserted in the middle.
    ''' </summary>
    Public Sub trgSalario_RowInsert(ByVal Row As Integer)
        Try
            IncluiNovaLinhaSalario()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Setting KeyCode to 0 swallows the key on locked rows, so keyboard edits stop before
    ''' CellValidate is reached. The rule is the same as in trgSalario_ButtonClick: month at or
    ''' after the control month, or inPodeExcluirLinha False. Undated rows are never blocked.
    ''' </summary>
    Public Sub trgSalario_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            'se a data anterior for maior que a data anterior registrada no LOG, significa que não permite manutenção
            If arraysalario(trgSalario.RowIndex).DtHistorico <> "" Then
                If Format6(arraysalario(trgSalario.RowIndex).DtHistorico, "yyyymm", 0, 0) >= Format6(locDataHistoricoControle, "yyyymm", 0, 0) Then
                    KeyCode = 0
                Else
                    If arraysalario(trgSalario.RowIndex).inPodeExcluirLinha = False Then
                        KeyCode = 0
                    End If
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Does the same blocking for character keys by zeroing KeyAscii, because KeyDown alone does
    ''' not stop every typed character.
    ''' </summary>
    Public Sub trgSalario_keyPress(ByRef KeyAscii As Short)
        Try
            'se a data anterior for maior que a data anterior registrada no LOG, significa que não permite manutenção
            If arraysalario(trgSalario.RowIndex).DtHistorico <> "" Then
                If Format6(arraysalario(trgSalario.RowIndex).DtHistorico, "yyyymm", 0, 0) >= Format6(locDataHistoricoControle, "yyyymm", 0, 0) Then
                    KeyAscii = 0
                Else
                    If arraysalario(trgSalario.RowIndex).inPodeExcluirLinha = False Then
                        KeyAscii = 0
                    End If
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the shared field validation on the grid when focus leaves it.
    ''' </summary>
    Public Sub trgSalario_Leave()
        Try
            supValidaCampo(trgSalario)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checks a typed or looked-up value and, when it passes, copies it into arraysalario(Row). It
    ''' then refreshes that row. A rejection shows a message and sets Cancel = True, so the cell
    ''' keeps the old value. Columns without a case (descriptions, 10, 11, 32, 33) are never written
    ''' back.
    ''' </summary>
    Public Sub trgSalario_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgSalario.CellValidate
        Try
            ' If the shared validation fails, the handler leaves without setting Cancel. The next
            ' check skips rows whose current date falls at or after the control month, so locked
            ' months stay unchanged.
            If Not supValidaCampo(trgSalario) Then Exit Sub

            'se a data anterior for maior que a data anterior registrada no LOG, significa que não permite manutenção
            If Format6(arraysalario(trgSalario.RowIndex).DtHistorico, "yyyymm", 0, 0) >= Format6(locDataHistoricoControle, "yyyymm", 0, 0) Then Exit Sub

            Dim Index As Short
            Select Case col
                ' The date is checked in this order: unchanged, not a date, before 1753, not
                ' earlier than the control month, then a duplicate date together with the same
                ' reason. With control 03/2024, 10/03/2024 is rejected and 28/02/2024 passes if no
                ' other row has that date and reason.
                Case 1
                    If arraysalario(Row).DtHistorico = Value Then Exit Sub

                    If Not IsDate6(Value) Then
                        Call supSMsgBox("Data inválida.", 48)
                        Cancel = True
                        Exit Sub
                    ElseIf Format6(Value, "yyyymm", 0, 0) < "175301" Then
                        Call supSMsgBox("Data deve ser maior ou igual à 01/01/1753.", 48)
                        Cancel = True
                        Exit Sub
                    ElseIf Format6(Value, "yyyymm", 0, 0) >= Format6(locDataHistoricoControle, "yyyymm", 0, 0) Then
                        Call supSMsgBox("Data deve ser menor que " & Format6(locDataHistoricoControle, "mm/yyyy", 0, 0) & ".", 48)
                        Cancel = True
                        Exit Sub
                    Else
                        ' Every other row is checked. Two rows may share a date only when their
                        ' reasons differ.
                        For Index = 1 To UBound6(arraysalario, 1)
                            If trgSalario.RowIndex <> Index Then
                                If Value = arraysalario(Index).DtHistorico And _
                                    arraysalario(trgSalario.RowIndex).CdMotivo = arraysalario(Index).CdMotivo Then
                                    Call supSMsgBox("Data e motivo já informados.", 48)
                                    Cancel = True
                                    Exit Sub
                                End If
                            End If
                        Next
                    End If
                    arraysalario(Row).DtHistorico = Value
                    ' dtGravacao is set to the same value as the new date, so a row edited here
                    ' carries its history date as its recording stamp.
                    arraysalario(Row).dtGravacao = arraysalario(Row).DtHistorico
                    trgSalario.Refresh(trgSalario.RowIndex)
                ' The reason is required and must have a description from ProcuraMotivo. It also
                ' may not repeat the date+reason pair of another row, mirroring the check in
                ' column 1.
                Case 2
                    If Value = "" Then
                        Call supSMsgBox("Motivo de evolução inválido.", 48)
                        Cancel = True
                        Exit Sub
                    End If

                    arraysalario(Row).dsMotivo = ProcuraMotivo(Value, False)

                    If arraysalario(Row).dsMotivo = "" Then
                        Call supSMsgBox("Motivo de evolução inválido.", 48)
                        Cancel = True
                        Exit Sub
                    Else
                        For Index = 1 To UBound6(arraysalario, 1)
                            If trgSalario.RowIndex <> Index Then
                                If Value = arraysalario(Index).CdMotivo And _
                                    arraysalario(trgSalario.RowIndex).DtHistorico = arraysalario(Index).DtHistorico Then
                                    Call supSMsgBox("Motivo e Data já informados.", 48)
                                    Cancel = True
                                    Exit Sub
                                End If
                            End If
                        Next
                    End If
                    arraysalario(Row).CdMotivo = Value
                    trgSalario.Refresh(trgSalario.RowIndex)
                ' The job code is accepted only if BuscaDescricao finds a description for it in
                ' Cargo. The description is stored together with the code.
                Case 4
                    If Value = "" Then
                        Call supSMsgBox("Cargo inválido.", 48)
                        Cancel = True
                        Exit Sub
                    End If

                    arraysalario(Row).dsCargo = BuscaDescricao("Cargo", Value, "cdCargo", "dsCargo", "")

                    If arraysalario(Row).dsCargo = "" Then
                        Call supSMsgBox("Cargo inválido.", 48)
                        Cancel = True
                        Exit Sub
                    End If
                    arraysalario(Row).cdCargo = Value
                    trgSalario.Refresh(trgSalario.RowIndex)
                ' The level is checked against CargoSalarioFaixa by nrNivelCargo alone, without
                ' the job code.
                Case 6
                    If Value = "" Then
                        Call supSMsgBox("Número de nível do cargo inválido.", 48)
                        Cancel = True
                        Exit Sub
                    End If

                    arraysalario(Row).dsNivelCargo = BuscaDescricao("CargoSalarioFaixa", Value, "nrNivelCargo", "dsNivelCargo", "")

                    If arraysalario(Row).dsNivelCargo = "" Then
                        Call supSMsgBox("Número de nível do cargo inválido.", 48)
                        Cancel = True
                        Exit Sub
                    Else
                        arraysalario(Row).nrNivelCargo = Value
                    End If
                    trgSalario.Refresh(trgSalario.RowIndex)
                ' The function is optional. An empty value clears the description. A non-empty
                ' value must match a function of the row's current cdCargo, so changing the job
                ' later is not checked against it.
                Case 8
                    If Value = "" Then
                        arraysalario(Row).dsFuncaoCargo = ""
                    Else
                        arraysalario(Row).dsFuncaoCargo = BuscaFuncaoCargo(arraysalario(Row).cdCargo, Value)
                        If arraysalario(Row).dsFuncaoCargo = "" Then
                            Call supSMsgBox("Função inválida.", 48)
                            Cancel = True
                            Exit Sub
                        End If
                    End If
                    arraysalario(Row).cdFuncaoCargo = Value
                    trgSalario.Refresh(trgSalario.RowIndex)
                ' Columns 12, 13, 19, 20 and 21 are stored exactly as typed, without any check.
                Case 12
                    arraysalario(Row).inMovtoFuncao = Value
                    trgSalario.Refresh(trgSalario.RowIndex)
                Case 13
                    arraysalario(Row).TpPagamento = Value
                    trgSalario.Refresh(trgSalario.RowIndex)
                ' The salary structure must exist in SalarioEstrutura. Its code feeds the group
                ' and sequence checks of columns 16 and 17.
                Case 14
                    If Value = "" Then
                        Call supSMsgBox("Estrutura Salarial inválida.", 48)
                        Cancel = True
                        Exit Sub
                    End If
                    arraysalario(Row).dsEstruturaSalarial = BuscaDescricao("SalarioEstrutura", Value, "cdEstruturaSalarial", "dsEstruturaSalarial", "")

                    If arraysalario(Row).dsEstruturaSalarial = "" Then
                        Call supSMsgBox("Estrutura Salarial inválida.", 48)
                        Cancel = True
                        Exit Sub
                    Else
                        arraysalario(Row).cdEstruturaSalarial = Value
                    End If
                    trgSalario.Refresh(trgSalario.RowIndex)
                ' The group must exist in SalarioFaixa under the row's current structure.
                Case 16
                    If Value = "" Then
                        Call supSMsgBox("Grupo da faixa salarial inválido.", 48)
                        Cancel = True
                        Exit Sub
                    End If

                    ' This call form leaves its rows in glbSnapShot, which is read and closed
                    ' below. A False return is reported as a read error.
                    If Not supCreateRecordset("Select cdGrupoFaixaSalarial, cdFaixaSalarial, dsFaixaSalarial" &
                            " from SalarioFaixa" &
                            " Where cdEstruturaSalarial = " & Val(arraysalario(Row).cdEstruturaSalarial) &
                            " and cdGrupoFaixaSalarial = " & Val(Value), 0,
                            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                        Call supSMsgBox("Erro leitura do Grupo de faixa salarial.", 48)
                        Cancel = True
                        Exit Sub
                    End If

                    ' An empty result means the group does not exist under the structure.
                    ' glbSnapShot is closed on both branches before leaving.
                    If glbSnapShot.EOF Then
                        Call supSMsgBox("Grupo de faixa salarial inválido.", 48)
                        glbSnapShot.Close()
                        Cancel = True
                        Exit Sub
                    Else
                        glbSnapShot.Close()
                        arraysalario(Row).cdGrupoFaixaSalarial = Value
                    End If
                    trgSalario.Refresh(trgSalario.RowIndex)
                ' The sequence is valid when LeituraDescricaoSalarioFaixa returns a band
                ' description for structure, group and sequence together.
                Case 17
                    If Value = "" Then
                        Call supSMsgBox("Sequência da faixa salarial inválida.", 48)
                        Cancel = True
                        Exit Sub
                    End If
                    ' CShort(Val(...)) turns empty codes into 0 and passes a value outside the
                    ' Short range as an overflow, which the Catch below reports.
                    arraysalario(Row).dsFaixa = LeituraDescricaoSalarioFaixa(CShort(Val(arraysalario(Row).cdEstruturaSalarial)), CShort(Val(arraysalario(Row).cdGrupoFaixaSalarial)), CShort(Val(Value)))

                    If arraysalario(Row).dsFaixa = "" Then
                        Call supSMsgBox("Sequência da faixa salarial inválida.", 48)
                        Cancel = True
                        Exit Sub
                    Else
                        arraysalario(Row).nrSequenciaFaixa = Value
                    End If
                    trgSalario.Refresh(trgSalario.RowIndex)
                Case 19
                    arraysalario(Row).VlSalarioFaixa = Value
                    trgSalario.Refresh(trgSalario.RowIndex)
                Case 20
                    arraysalario(Row).vlSalario = Value
                    trgSalario.Refresh(trgSalario.RowIndex)
                Case 21
                    arraysalario(Row).nrHorasSalarioFaixa = Value
                    trgSalario.Refresh(trgSalario.RowIndex)
                ' The start and end date pairs (22/23 and 24/25) follow one pattern. An empty
                ' value is accepted and clears the field. Otherwise the value must be a date no
                ' earlier than 1753, and the order against its partner is checked only when the
                ' partner already holds a date.
                Case 22
                    If Value <> "" Then
                        If Not IsDate6(Value) Then
                            Call supSMsgBox("Data de início da validade de salário inválida.", 48)
                            Cancel = True
                            Exit Sub
                        ElseIf Format6(Value, "yyyymm", 0, 0) < "175301" Then
                            Call supSMsgBox("Data de início da validade de salário deve ser maior ou igual à 01/01/1753.", 48)
                            Cancel = True
                            Exit Sub
                        Else
                            If IsDate6(arraysalario(Row).dtFinalValidadeSalario) Then
                                ' The dates are compared as "yyyymmdd" strings, so equal start and
                                ' end dates are allowed. For example, "20240301" > "20240229"
                                ' rejects a start after the end.
                                If Format6(Value, "yyyymmdd", 0, 0) > Format6(arraysalario(Row).dtFinalValidadeSalario, "yyyymmdd", 0, 0) Then
                                    Call supSMsgBox("Data de início da validade de salário maior que Data de fim da validade de salário.", 48)
                                    Cancel = True
                                    Exit Sub
                                End If
                            End If
                        End If
                    End If
                    arraysalario(Row).dtInicioValidadeSalario = Value
                    trgSalario.Refresh(trgSalario.RowIndex)
                ' The end date must not be earlier than the start date held in
                ' dtInicioValidadeSalario.
                Case 23
                    If Value <> "" Then
                        If Not IsDate6(Value) Then
                            Call supSMsgBox("Data de fim de validade de salário inválida.", 48)
                            Cancel = True
                            Exit Sub
                        ElseIf Format6(Value, "yyyymm", 0, 0) < "175301" Then
                            Call supSMsgBox("Data de fim de validade de salário deve ser maior ou igual à 01/01/1753.", 48)
                            Cancel = True
                            Exit Sub
                        Else
                            If IsDate6(arraysalario(Row).dtInicioValidadeSalario) Then
                                If Format6(Value, "yyyymmdd", 0, 0) < Format6(arraysalario(Row).dtInicioValidadeSalario, "yyyymmdd", 0, 0) Then
                                    Call supSMsgBox("Data de fim de validade de salário é menor que Data de início de validade de salário.", 48)
                                    Cancel = True
                                    Exit Sub
                                End If
                            End If
                        End If
                    End If
                    arraysalario(Row).dtFinalValidadeSalario = Value
                    trgSalario.Refresh(trgSalario.RowIndex)
                ' Validity start, checked against DtFinalValidade.
                Case 24
                    If Value <> "" Then
                        If Not IsDate6(Value) Then
                            Call supSMsgBox("Data de início de validade inválida.", 48)
                            Cancel = True
                            Exit Sub
                        ElseIf Format6(Value, "yyyymm", 0, 0) < "175301" Then
                            Call supSMsgBox("Data de início de validade deve ser maior ou igual à 01/01/1753.", 48)
                            Cancel = True
                            Exit Sub
                        Else
                            If IsDate6(arraysalario(Row).DtFinalValidade) Then
                                If Format6(Value, "yyyymmdd", 0, 0) > Format6(arraysalario(Row).DtFinalValidade, "yyyymmdd", 0, 0) Then
                                    Call supSMsgBox("Data de início de validade maior que Data de fim de validade.", 48)
                                    Cancel = True
                                    Exit Sub
                                End If
                            End If
                        End If
                    End If
                    arraysalario(Row).dtValidade = Value
                    trgSalario.Refresh(trgSalario.RowIndex)
                ' Validity end, checked against dtValidade.
                Case 25
                    If Value <> "" Then
                        If Not IsDate6(Value) Then
                            Call supSMsgBox("Data de fim de validade inválida.", 48)
                            Cancel = True
                            Exit Sub
                        ElseIf Format6(Value, "yyyymm", 0, 0) < "175301" Then
                            Call supSMsgBox("Data de fim de validade deve ser maior ou igual à 01/01/1753.", 48)
                            Cancel = True
                            Exit Sub
                        Else
                            If IsDate6(arraysalario(Row).dtValidade) Then
                                If Format6(Value, "yyyymmdd", 0, 0) < Format6(arraysalario(Row).dtValidade, "yyyymmdd", 0, 0) Then
                                    Call supSMsgBox("Data de fim de validade menor que Data de início de validade.", 48)
                                    Cancel = True
                                    Exit Sub
                                End If
                            End If
                        End If
                    End If
                    arraysalario(Row).DtFinalValidade = Value
                    trgSalario.Refresh(trgSalario.RowIndex)
                ' An indicator value of 0 (including empty, since Val("") is 0) clears its
                ' description and resets its quote to "0". Any other code must exist in
                ' IndicadorEconomico.
                Case 26
                    If Val(Value) = 0 Then
                        arraysalario(Row).dsIndicadorSalarioFixo = ""
                        arraysalario(Row).vlCotacaoIndicadorFixo = "0"
                    Else
                        arraysalario(Row).dsIndicadorSalarioFixo = BuscaDescricao("IndicadorEconomico", Value, "cdIndicador", "dsIndicador", "")

                        If arraysalario(Row).dsIndicadorSalarioFixo = "" Then
                            Call supSMsgBox("Indicador Econômico inválido.", 48)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    arraysalario(Row).cdIndicadorSalarioFixo = Value
                    trgSalario.Refresh(trgSalario.RowIndex)
                ' A positive quote needs a fixed indicator to be set on the row first. A zero or
                ' empty quote is always accepted.
                Case 28
                    If Val(Value) > 0 Then
                        If Val(arraysalario(Row).cdIndicadorSalarioFixo) = 0 Then
                            Call supSMsgBox("Informe o Indicador Econômico.", 48)
                            Cancel = True
                            Exit Sub
                        End If
                    End If
                    arraysalario(Row).vlCotacaoIndicadorFixo = Value
                    trgSalario.Refresh(trgSalario.RowIndex)
                ' The same rule as column 26, for the band indicator and its quote.
                Case 29
                    If Val(Value) = 0 Then
                        arraysalario(Row).dsIndicadorSalarioFaixa = ""
                        arraysalario(Row).vlCotacaoIndicadorFaixa = "0"
                    Else
                        arraysalario(Row).dsIndicadorSalarioFaixa = BuscaDescricao("IndicadorEconomico", Value, "cdIndicador", "dsIndicador", "")

                        If arraysalario(Row).dsIndicadorSalarioFaixa = "" Then
                            Call supSMsgBox("Indicador Econômico inválido.", 48)
                            Cancel = True
                            Exit Sub
                        End If
                    End If
                    arraysalario(Row).cdIndicadorSalarioFaixa = Value
                    trgSalario.Refresh(trgSalario.RowIndex)
                ' A positive band quote requires cdIndicadorSalarioFaixa to be non-zero.
                Case 31
                    If Val(Value) > 0 Then
                        If Val(arraysalario(Row).cdIndicadorSalarioFaixa) = 0 Then
                            Call supSMsgBox("Informe o Indicador Econômico.", 48)
                            Cancel = True
                            Exit Sub
                        End If
                    End If
                    arraysalario(Row).vlCotacaoIndicadorFaixa = Value
                    trgSalario.Refresh(trgSalario.RowIndex)
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Supplies the read-only audit grid from arraysalarioLOG. Columns 1–33 match the salary grid
    ''' so both grids line up.
    ''' </summary>
    Public Sub trgSalarioLOG_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String)
        Try
            If Row < 0 Then
                Exit Sub
            End If
            Select Case col
                Case 1
                    Value = arraysalarioLOG(Row).DtHistorico
                Case 2
                    Value = arraysalarioLOG(Row).CdMotivo
                Case 3
                    Value = arraysalarioLOG(Row).dsMotivo
                Case 4
                    Value = arraysalarioLOG(Row).cdCargo
                Case 5
                    Value = arraysalarioLOG(Row).dsCargo
                Case 6
                    Value = arraysalarioLOG(Row).nrNivelCargo
                Case 7
                    Value = arraysalarioLOG(Row).dsNivelCargo
                Case 8
                    Value = arraysalarioLOG(Row).cdFuncaoCargo
                Case 9
                    Value = arraysalarioLOG(Row).dsFuncaoCargo
                Case 10
                    Value = arraysalarioLOG(Row).inSimulado
                Case 11
                    Value = arraysalarioLOG(Row).dtGravacao
                Case 12
                    Value = arraysalarioLOG(Row).inMovtoFuncao
                Case 13
                    Value = arraysalarioLOG(Row).TpPagamento
                Case 14
                    Value = arraysalarioLOG(Row).cdEstruturaSalarial
                Case 15
                    Value = arraysalarioLOG(Row).dsEstruturaSalarial
                Case 16
                    Value = arraysalarioLOG(Row).cdGrupoFaixaSalarial
                Case 17
                    Value = arraysalarioLOG(Row).nrSequenciaFaixa
                Case 18
                    Value = arraysalarioLOG(Row).dsFaixa
                Case 19
                    Value = arraysalarioLOG(Row).VlSalarioFaixa
                Case 20
                    Value = arraysalarioLOG(Row).vlSalario
                Case 21
                    Value = arraysalarioLOG(Row).nrHorasSalarioFaixa
                Case 22
                    Value = arraysalarioLOG(Row).dtInicioValidadeSalario
                Case 23
                    Value = arraysalarioLOG(Row).dtFinalValidadeSalario
                Case 24
                    Value = arraysalarioLOG(Row).dtValidade
                Case 25
                    Value = arraysalarioLOG(Row).DtFinalValidade
                Case 26
                    Value = arraysalarioLOG(Row).cdIndicadorSalarioFixo
                Case 27
                    Value = arraysalarioLOG(Row).dsIndicadorSalarioFixo
                Case 28
                    Value = arraysalarioLOG(Row).vlCotacaoIndicadorFixo
                Case 29
                    Value = arraysalarioLOG(Row).cdIndicadorSalarioFaixa
                Case 30
                    Value = arraysalarioLOG(Row).dsIndicadorSalarioFaixa
                Case 31
                    Value = arraysalarioLOG(Row).vlCotacaoIndicadorFaixa
                Case 32
                    Value = arraysalarioLOG(Row).InSistema
                Case 33
                    Value = arraysalarioLOG(Row).DtGeracao
                ' Columns 34–39 are the log-only fields: matricula, contract, formatted log time,
                ' user code, user name and origin.
                Case 34
                    Value = arraysalarioLOG(Row).cdMatricula
                Case 35
                    Value = arraysalarioLOG(Row).Sqcontrato
                Case 36
                    Value = arraysalarioLOG(Row).dtLog
                Case 37
                    Value = arraysalarioLOG(Row).cdUsuario
                Case 38
                    Value = arraysalarioLOG(Row).nmCompletoUsuario
                Case 39
                    Value = arraysalarioLOG(Row).inOrigemLog
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgSalarioLOG_Enter()
        Try
            supTGGotFocus(trgSalario)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region

#Region " Se existe Taskbar - Habilitar/Desabilitar "

    ''' <summary>
    ''' Clearing works in two steps. If both key fields are enabled, it clears the matricula, name
    ''' and contract and puts focus back on the name. Otherwise it re-enables those fields, returns
    ''' focus to the matricula and empties both grids.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try

            If txtCdMatricula.Enabled And txtNmFuncionario.Enabled Then
                txtNmFuncionario.Clear()
                txtCdMatricula.Clear()
                mskSqContrato.Clear()
                txtNmFuncionario.Enabled = True
                supVoltaCampo(txtNmFuncionario)
            Else
                txtNmFuncionario.Enabled = True
                txtCdMatricula.Enabled = True
                supVoltaCampo(txtCdMatricula)
                Limpa_Grid()
            End If

            ' glbCdAtivo is reset to 0 and the first tab is shown on both paths.
            glbCdAtivo = 0

            Call TrocaTab(SSTab1, 0)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region

#Region " Form Load & Unload "

    ''' <summary>
    ''' Creates the employee selector tied to the name, matricula and contract controls. Its
    ''' completion event drives MontaGrid. Load also prepares the grid and records whether the
    ''' calculation is closed.
    ''' </summary>
    Public Sub Form_Load()
        Try

            SelecaoFuncionario = New clsSelecionarFuncionario(Form, txtNmFuncionario, txtCdMatricula, mskSqContrato, "", False)

            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            Call GetSystemMetrics(0)
            Call MaximizaForm(Form)

            ajustaPropriedadesPadrao(Form)
            Dim col As Short
            ' Turning FetchAttributes on for every column is what makes the grid call
            ' trgSalario_FetchAttributes, which applies the shading of locked rows.
            For col = 1 To trgSalario.Columns
                trgSalario.Column(col).FetchAttributes = True
            Next

            Screen6.MousePointer = 0

            ' The grid starts with one blank row and an empty log.
            Call Limpa_Grid()

            ' locCalculoFechado is set here and again in MontaGrid, from the same
            ' VerificaCalculoFechado call.
            If VerificaCalculoFechado(0, 9) Then
                locCalculoFechado = True
            Else
                locCalculoFechado = False
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Finalizes the employee selector on close. Any error raised there is ignored, so closing is
    ''' never stopped.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)
        Try

            SelecaoFuncionario.Finalize()

        Catch
        End Try
    End Sub

#End Region

#Region " Rotinas de Acesso a Base "

    ''' <summary>
    ''' Resets all three arrays to a single unused slot 0 and zero grid rows, then adds one blank
    ''' salary row. The salary grid therefore ends with 1 row and the log grid with 0.
    ''' </summary>
    Private Sub Limpa_Grid()
        Try
            ReDim arraysalario(0)
            ReDim arraysalarioANT(0)
            trgSalario.Rows = 0
            IncluiNovaLinhaSalario()

            ' The log array must be reset here, because CarregaHistoricoSalarialLOG appends to it.
            ReDim arraysalarioLOG(0)
            trgSalarioLOG.Rows = 0
            trgSalarioLOG.Refresh(0)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Reloads everything for glbCdMatricula/glbSqContrato. The order is: clear the grids, read the
    ''' employee data, load the history rows locked, let HabilitaExcluirLinha unlock some, take the
    ''' snapshot for MontaLog, load the log and size the grid. If the history query fails, the later
    ''' steps are skipped and the hourglass pointer stays on.
    ''' </summary>
    Private Sub MontaGrid()

        Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        Call Limpa_Grid()

        SelecaoFuncionario.MostrarSituacao("", "", 242, 68)

        ' The admission and rescission dates are read into locals before the grid is filled.
        LocDtAdmissao = BuscaInformacaoFuncionario(glbCdMatricula, glbSqContrato, "dtAdmissao")
        locdtRescisao = BuscaInformacaoFuncionario(glbCdMatricula, glbSqContrato, "dtCalcRescisao")
        ' DoEvents6 lets the screen repaint before the history query runs.
        DoEvents6()

        ' Drops the blank row that Limpa_Grid added, so only database rows are loaded.
        ReDim arraysalario(0)
        Dim rs As DAORecordset
        ' Only non-simulated rows are read. The descending sort on dtHistorico, then dtGravacao,
        ' then dtValidade is required by HabilitaExcluirLinha, which takes the first match as the
        ' most recent.
        If (Not supCreateRecordset(
            "Select * from HistoricoSalarial " &
            "where CdMatricula = " & glbCdMatricula &
            " and SqContrato = " & glbSqContrato &
            " and inSimulado =" & False &
            " order by dtHistorico DESC, dtGravacao DESC, dtValidade DESC",
            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot,
            glbPlataforma, rs)) = 0 Then

            If Not rs.EOF Then
                Do While Not rs.EOF
                    ReDim Preserve arraysalario(UBound6(arraysalario, 1) + 1)
                    arraysalario(UBound6(arraysalario, 1)).DtHistorico = rs("DtHistorico").Value
                    arraysalario(UBound6(arraysalario, 1)).cdCargo = rs("cdCargo").Value
                    arraysalario(UBound6(arraysalario, 1)).dsCargo = BuscaDescricao("Cargo", rs("cdCargo").Value, "cdCargo", "dsCargo", "")
                    arraysalario(UBound6(arraysalario, 1)).nrNivelCargo = rs("nrNivelCargo").Value
                    ' Level 0 means no level, so no lookup is made and the description is left
                    ' empty.
                    If rs("nrNivelCargo").Value > 0 Then
                        arraysalario(UBound6(arraysalario, 1)).dsNivelCargo = BuscaDescricao("CargoSalarioFaixa", rs("nrNivelCargo").Value, "nrNivelCargo", "dsNivelCargo", "")
                    Else
                        arraysalario(UBound6(arraysalario, 1)).dsNivelCargo = ""
                    End If

                    arraysalario(UBound6(arraysalario, 1)).cdFuncaoCargo = rs("cdFuncaoCargo").Value
                    arraysalario(UBound6(arraysalario, 1)).dsFuncaoCargo = BuscaFuncaoCargo(rs("cdCargo").Value, rs("cdFuncaoCargo").Value)
                    arraysalario(UBound6(arraysalario, 1)).inSimulado = rs("inSimulado").Value
                    arraysalario(UBound6(arraysalario, 1)).CdMotivo = rs("CdMotivo").Value
                    arraysalario(UBound6(arraysalario, 1)).dsMotivo = ProcuraMotivo(rs("CdMotivo").Value, True)
                    ' dtGravacao is copied only when it is a date. Otherwise it stays empty, and
                    ' an empty stamp takes part in the equality check of HabilitaExcluirLinha.
                    If IsDate6(rs("dtGravacao").Value) Then
                        arraysalario(UBound6(arraysalario, 1)).dtGravacao = rs("dtGravacao").Value
                    End If
                    arraysalario(UBound6(arraysalario, 1)).inMovtoFuncao = rs("inMovtoFuncao").Value
                    arraysalario(UBound6(arraysalario, 1)).TpPagamento = rs("TpPagamento").Value
                    arraysalario(UBound6(arraysalario, 1)).cdEstruturaSalarial = rs("cdEstruturaSalarial").Value
                    arraysalario(UBound6(arraysalario, 1)).dsEstruturaSalarial = BuscaDescricao("SalarioEstrutura", rs("cdEstruturaSalarial").Value, "cdEstruturaSalarial", "dsEstruturaSalarial", "")
                    arraysalario(UBound6(arraysalario, 1)).cdGrupoFaixaSalarial = rs("cdGrupoFaixaSalarial").Value
                    arraysalario(UBound6(arraysalario, 1)).nrSequenciaFaixa = rs("nrSequenciaFaixa").Value
                    arraysalario(UBound6(arraysalario, 1)).dsFaixa = LeituraDescricaoSalarioFaixa(rs("cdEstruturaSalarial").Value, rs("cdGrupoFaixaSalarial").Value, rs("nrSequenciaFaixa").Value)
                    arraysalario(UBound6(arraysalario, 1)).VlSalarioFaixa = TruncaDecimal(rs("VlSalarioFaixa").Value, 2)
                    arraysalario(UBound6(arraysalario, 1)).vlSalario = Format6(rs("vlSalario").Value, "###,##,##0.00", 0, 0)
                    arraysalario(UBound6(arraysalario, 1)).nrHorasSalarioFaixa = rs("nrHorasSalarioFaixa").Value
                    arraysalario(UBound6(arraysalario, 1)).dtInicioValidadeSalario = If(IsNull(rs("dtInicioValidadeSalario").Value), "", rs("dtInicioValidadeSalario").Value)
                    arraysalario(UBound6(arraysalario, 1)).dtFinalValidadeSalario = If(IsNull(rs("dtFinalValidadeSalario").Value), "", rs("dtFinalValidadeSalario").Value)
                    arraysalario(UBound6(arraysalario, 1)).dtValidade = If(IsNull(rs("dtValidade").Value), "", rs("dtValidade").Value)
                    arraysalario(UBound6(arraysalario, 1)).DtFinalValidade = If(IsNull(rs("DtFinalValidade").Value), "", rs("DtFinalValidade").Value)
                    arraysalario(UBound6(arraysalario, 1)).cdIndicadorSalarioFixo = rs("cdIndicadorSalarioFixo").Value
                    arraysalario(UBound6(arraysalario, 1)).dsIndicadorSalarioFixo = BuscaDescricao("IndicadorEconomico", rs("cdIndicadorSalarioFixo").Value, "cdIndicador", "dsIndicador", "")
                    arraysalario(UBound6(arraysalario, 1)).vlCotacaoIndicadorFixo = Format6(rs("vlCotacaoIndicadorFixo").Value, "#,##,##0.00000", 0, 0)
                    arraysalario(UBound6(arraysalario, 1)).cdIndicadorSalarioFaixa = rs("cdIndicadorSalarioFaixa").Value
                    arraysalario(UBound6(arraysalario, 1)).dsIndicadorSalarioFaixa = BuscaDescricao("IndicadorEconomico", rs("cdIndicadorSalarioFaixa").Value, "cdIndicador", "dsIndicador", "")
                    arraysalario(UBound6(arraysalario, 1)).vlCotacaoIndicadorFaixa = Format6(rs("vlCotacaoIndicadorFaixa").Value, "#,##,##0.00000", 0, 0)
                    arraysalario(UBound6(arraysalario, 1)).InSistema = rs("InSistema").Value
                    arraysalario(UBound6(arraysalario, 1)).DtGeracao = If(IsNull(rs("DtGeracao").Value), "", rs("DtGeracao").Value)

                    ' Every loaded row starts locked. HabilitaExcluirLinha then unlocks rows by
                    ' month, and the rows it does not decide stay locked.
                    arraysalario(UBound6(arraysalario, 1)).inPodeExcluirLinha = False

                    rs.MoveNext()
                Loop
            End If
            rs.Close()

            ' Must run after the whole array is built and before the snapshot, so that
            ' arraysalarioANT also carries the lock flags.
            Call HabilitaExcluirLinha()

            ' CloneArray6 copies arraysalario into arraysalarioANT. MontaLog's "ALT"/"EXC"
            ' branches read the values as they were at load from this copy.
            ReDim arraysalarioANT(UBound6(arraysalario, 1))
            arraysalarioANT = VB6Support.CloneArray6(arraysalario, False)

            Call CarregaHistoricoSalarialLOG()

            If VerificaCalculoFechado(0, 9) Then
                locCalculoFechado = True
                trgSalario.Editable = False
            Else
                locCalculoFechado = False
                trgSalario.Editable = True
            End If

            ' The grid row count equals UBound, excluding slot 0. When there are no history rows,
            ' the grid shows none, because the blank row was dropped at 1118.
            trgSalario.Rows = UBound6(arraysalario, 1)

            trgSalario.Editable = False

            locExcluiFicha = False

            Screen6.MousePointer = 0

        End If
    End Sub

    ''' <summary>
    ''' Returns the dsFaixaSalarial of the SalarioFaixa row that matches structure, group and
    ''' sequence, or an empty string when there is no match or the query fails. The arguments are
    ''' Short, so callers passing text or field values get them converted on the way in.
    ''' </summary>
    Public Function LeituraDescricaoSalarioFaixa(ByVal PcdEstruturaSalarial As Short, ByVal PGrupoFaixaSalarial As Short, ByVal PSequenciaFaixa As Short) As String
        Dim tmpFaixa As String = ""

        If Not supCreateRecordset("Select SalarioFaixa.* " &
            "FROM SalarioFaixa " &
            " Where cdEstruturaSalarial = " & PcdEstruturaSalarial &
            " and cdGrupoFaixaSalarial = " & PGrupoFaixaSalarial &
            " and nrSequenciaFaixa = " & PSequenciaFaixa,
            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
            TipoRecordset.Snapshot, glbPlataforma) Then
            ' On a failed query the mouse pointer is reset and an empty string is returned, so
            ' callers treat it like a missing band.
            Screen6.MousePointer = 0
            Return tmpFaixa
        End If

        ' Only the first matching row is read.
        If Not glbSnapShot.EOF Then
            tmpFaixa = glbSnapShot("dsFaixaSalarial").Value
        End If
        glbSnapShot.Close()

        LeituraDescricaoSalarioFaixa = tmpFaixa
    End Function

    ''' <summary>
    ''' Raised by clsSelecionarFuncionario once an employee and contract are picked. It rebuilds
    ''' both grids for the new selection and then resets the pointer.
    ''' </summary>
    Public Sub SelecaoFuncionario_AposSelecao(ByVal sender As Object,
        ByVal e As EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta
        Call MontaGrid()

        Screen6.MousePointer = 0
    End Sub

#End Region

#Region " Abas "

    ''' <summary>
    ''' A tab change is cancelled whenever ValidaTab rejects the current tab's fields.
    ''' </summary>
    Public Sub SSTab1_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)
        Try
            If Not ValidaTab(Form, SSTab1) Then Cancel = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region

#Region " Ações Diversas "
    ''' <summary>
    ''' Passes the form interface to SUControlador, which the inherited members such as Form and the
    ''' controls use.
    ''' </summary>
    Sub New(parForm As ISUForm)
        MyBase.New(parForm)
    End Sub
#End Region
End Class
