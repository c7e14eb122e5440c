' Backs a transport-voucher report form. It keeps two selection grids in step with their arrays,
' reads names and periods from the company tables, and builds OR-joined filters over
' MovimentoTransporte. Most lookups derive the lotacao code into the shared field glfTeste in the
' same way. When glfInQuebraVale is set, that code comes from the masked Plot value, and
' ProcuraLotacaoPai is called if glfRetorno exceeds glfInQuebraVale; otherwise the code is a
' single space. Every query opens a snapshot through supCreateRecordset, treats a nonzero return
' as failure and closes the recordset in a Finally block. Leave handlers lock fields once their
' input is accepted.
Imports SUControls.Button
Imports SUControls.Command
Imports SUControls.Constants
Imports SUControls.Form
Imports SUControls.Frame
Imports SUControls.ProgressBar
Imports SULibrary.modSUATALHO
Imports SULibrary.modSUBD
Imports SULibrary.modSUCADASTRO
Imports SULibrary.modSUCOMBO
Imports SULibrary.modSUDATA
Imports SULibrary.modSUERRO
Imports SULibrary.modSUIND
Imports SULibrary.modSULIB
Imports SULibrary.modSUMAIUSCULO
Imports SULibrary.modSUMOEDA
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUSQL
Imports SULibrary.modSUTELA
Imports SULibrary.modSUTEXTO
Imports VBLibrary
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Methods

Partial Public Class clrProtocoloValeTransp
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Grows glfMatrizEmpresa by one slot while keeping its entries, then sets the grid's row count
    ''' to the new upper bound. For example, after LimpaForm's ReDim to (0), the bounds become 0 to
    ''' 1 and trgEmpresa.Rows becomes 1.
    ''' </summary>
    Private Sub IncluiNovaLinhaEmpresa()
        ReDim Preserve glfMatrizEmpresa(0 To UBound6(glfMatrizEmpresa, 1) + 1)

        trgEmpresa.Rows = UBound6(glfMatrizEmpresa, 1)
        trgEmpresa.Refresh(0)
    End Sub


    ''' <summary>
    ''' Does for glfMatrizLotacao and trgLotacao what IncluiNovaLinhaEmpresa does for the company
    ''' grid, with the same bound arithmetic.
    ''' </summary>
    Private Sub IncluiNovaLinhaLotacao()
        ReDim Preserve glfMatrizLotacao(0 To UBound6(glfMatrizLotacao, 1) + 1)

        trgLotacao.Rows = UBound6(glfMatrizLotacao, 1)
        trgLotacao.Refresh(0)
    End Sub


    ''' <summary>
    ''' Prepares one entry of glfTabNiveis. A nonzero ZeraNivel blanks the level number, code and
    ''' name. Otherwise the entry takes the level number and the cdLotacao of the current
    ''' snpControleQuebra row, and its name becomes the masked code, a hyphen and nmLotacao, so the
    ''' recordset must be on a valid row.
    ''' </summary>
    Private Sub Inicializar_Array_De_Niveis(Nivel As Short, ZeraNivel As Short, ByRef snpControleQuebra As DAORecordset)
        If ZeraNivel Then
            glfTabNiveis(Nivel).Nivel = 0
            glfTabNiveis(Nivel).cdLotacao = ""
            glfTabNiveis(Nivel).nome = ""
        Else
            glfTabNiveis(Nivel).Nivel = Nivel
            glfTabNiveis(Nivel).cdLotacao = snpControleQuebra("cdLotacao").Value
            glfTabNiveis(Nivel).nome = supEditaMascara(snpControleQuebra("cdLotacao").Value, glfMascara) & "-" & snpControleQuebra("nmLotacao").Value
        End If

        ' Both branches zero the four accumulators, so a level starts its totals from nothing
        ' whether it is cleared or refilled.
        glfTabNiveis(Nivel).ValAtu = 0
        glfTabNiveis(Nivel).valor1 = 0
        glfTabNiveis(Nivel).reglidos = 0
        glfTabNiveis(Nivel).valor3 = 0

        ' glfNrFunc is one shared counter, not a per-level field, so initializing any level resets
        ' it.
        glfNrFunc = 0
    End Sub


    ''' <summary>
    ''' Returns DsEmpresaTransp for company pEmp under the lotacao derived from Plot. It returns an
    ''' empty string when the query fails or finds no row. glfTeste is left holding the code that
    ''' was queried.
    ''' </summary>
    Private Function LeEmpresaTransp(Plot, pEmp) As String
        Dim snp As DAORecordset
        Try
            LeEmpresaTransp = ""
            If glfInQuebraVale Then
                ' The code is masked and then unmasked. glfRetorno, read right after the unmask,
                ' decides whether ProcuraLotacaoPai runs before glfTeste enters the query.
                glfTeste = supEditaMascara(Plot, glfMascara)
                glfTeste = supTiraMascara(glfTeste, glfRetorno)
                If glfRetorno > glfInQuebraVale Then
                    ProcuraLotacaoPai()
                End If
            Else
                ' A single space matches rows stored without a lotacao, which is the same value
                ' MontaLinhaEmpresa writes literally as ' '.
                glfTeste = Space(1)
            End If

            ' A nonzero result means the snapshot could not be opened, so the function exits with
            ' the empty string it set above.
            If supCreateRecordset(
                    "Select DsEmpresaTransp " &
                    "from EmpresaTransporte " &
                    "where CdLotacao = '" & glfTeste & "' " &
                        "And CdEmpresaTransp = " & pEmp,
                    bd:=glbDataBaseEmpresa,
                    dbODBC:=glbDatabaseEmpresaODBC,
                    snp:=snp,
                    plataforma:=glbPlataforma,
                    snpOptions:=SULibrary.TipoRecordset.dbOpenSnapshot
                ) <> 0 Then
                Exit Function
            End If
            If Not snp.EOF Then
                LeEmpresaTransp = snp("DsEmpresaTransp").Value
            End If
        Finally
            ' The null-conditional close covers exits where snp was never assigned.
            snp?.Close()
        End Try
    End Function


    ''' <summary>
    ''' Returns nmLotacao for the derived code within organogram glfCdOrganograma. This differs from
    ''' the other lookups in one case: with no break level, a nonblank Plot is still masked and
    ''' unmasked and used as is, without ProcuraLotacaoPai. Only an empty or single-space Plot falls
    ''' back to " ".
    ''' </summary>
    Private Function LeituraLotacao(Plot) As String
        Dim snp As DAORecordset
        Try
            If glfInQuebraVale Then
                glfTeste = supEditaMascara(Plot, glfMascara)
                glfTeste = supTiraMascara(glfTeste, glfRetorno)
                If glfRetorno > glfInQuebraVale Then
                    ProcuraLotacaoPai()
                End If
            ElseIf Plot <> "" And Plot <> " " Then
                glfTeste = supEditaMascara(Plot, glfMascara)
                glfTeste = supTiraMascara(glfTeste, glfRetorno)
            Else
                glfTeste = Space(1)
            End If

            If supCreateRecordset(
                    $"SELECT * " &
                    $"FROM Lotacao " &
                    $"WHERE cdOrganograma = {glfCdOrganograma} " &
                        $"and cdLotacao = '{glfTeste}'",
                    bd:=glbDataBaseEmpresa,
                    dbODBC:=glbDatabaseEmpresaODBC,
                    snp:=snp,
                    plataforma:=glbPlataforma,
                    snpOptions:=SULibrary.TipoRecordset.dbOpenSnapshot
                ) <> 0 Then
                LeituraLotacao = ""
                Exit Function
            End If

            If Not snp.EOF Then
                LeituraLotacao = snp("nmLotacao").Value
            Else
                LeituraLotacao = ""
            End If
        Finally
            snp?.Close()
        End Try
    End Function


    ''' <summary>
    ''' Returns DsLinhaTransp for line Plin of company pEmp under the derived lotacao. It returns ""
    ''' on a failed query or a missing row.
    ''' </summary>
    Private Function LeLinhaTransp(Plot, pEmp, Plin) As String
        Dim snp As DAORecordset
        Try
            If glfInQuebraVale Then
                glfTeste = supEditaMascara(Plot, glfMascara)
                glfTeste = supTiraMascara(glfTeste, glfRetorno)
                If glfRetorno > glfInQuebraVale Then
                    ProcuraLotacaoPai()
                End If
            Else
                glfTeste = Space(1)
            End If

            If supCreateRecordset(
                    $"SELECT DsLinhaTransp " &
                    $"FROM LinhaTransporte " &
                    $"WHERE cdEmpresaTransp = {pEmp} " &
                        $"AND cdLinhaTransp = {Plin} " &
                        $"AND cdLotacao = '{glfTeste}'",
                    bd:=glbDataBaseEmpresa,
                    dbODBC:=glbDatabaseEmpresaODBC,
                    snp:=snp,
                    plataforma:=glbPlataforma,
                    snpOptions:=SULibrary.TipoRecordset.dbOpenSnapshot
                ) <> 0 Then
                LeLinhaTransp = ""
                Exit Function
            End If

            If Not snp.EOF Then
                LeLinhaTransp = snp("DsLinhaTransp").Value
            Else
                LeLinhaTransp = ""
            End If
        Finally
            snp?.Close()
        End Try
    End Function


    ''' <summary>
    ''' Looks up the period typed in mskCdPeriodoTransp for reference date glfDtRef. The date is
    ''' written as mm/dd/yyyy between # delimiters, the date-literal form the query expects. If no
    ''' row matches, both date labels are cleared and a warning is shown.
    ''' </summary>
    Private Sub LePeriodo()
        Dim snp As DAORecordset
        Try
            If supCreateRecordset(
                    $"SELECT *
                    FROM PeriodoTransporte
                    WHERE DtRefPeriodo = #{Format6(glfDtRef, "mm/dd/yyyy", 0, 0)}#
                        AND CdPeriodoTransp = {Val(mskCdPeriodoTransp.Text)}",
                    bd:=glbDataBaseEmpresa,
                    dbODBC:=glbDatabaseEmpresaODBC,
                    snp:=snp,
                    plataforma:=glbPlataforma,
                    snpOptions:=SULibrary.TipoRecordset.dbOpenSnapshot
                ) <> 0 Then
                ' On a failed query the labels are not touched. mskCdPeriodoTransp_Leave clears
                ' them just before calling, so that case still reads as not found, only without
                ' the message.
                Exit Sub
            End If

            If snp.EOF Then
                lblDtInicioPeriodo.Caption = ""
                lblDtFimPeriodo.Caption = ""
                supSMsgBox("Período Transporte não cadastrado.", vbExclamation)
            Else
                lblDtInicioPeriodo.Caption = Format6(snp("dtInicioPeriodo").Value, "dd/mm/yyyy", 0, 0)
                lblDtFimPeriodo.Caption = Format6(snp("dtFimPeriodo").Value, "dd/mm/yyyy", 0, 0)
            End If

            ' The labels are repainted only when supAmbienteDesktop reports a desktop environment.
            If supAmbienteDesktop() Then
                lblDtInicioPeriodo.Refresh()
                lblDtFimPeriodo.Refresh()
            End If
        Finally
            snp?.Close()
        End Try
    End Sub


    ''' <summary>
    ''' Sets glfQtdDia, the vouchers per day, for the current report row. A positive QtValesPorDia
    ''' on the row wins. Otherwise the employee's FuncionarioLinha row supplies QtResEmp when
    ''' InSentido is 1 and QtEmpRes for any other value. For example, version 2, QtValesPorDia 0,
    ''' InSentido 1 and QtResEmp 2 give glfQtdDia = 2.
    ''' </summary>
    Private Sub LeQtdPorEtinerario(ByRef snpRelatorio As DAORecordset)
        'Caso o usuário não tenha informado a quantidade de passagem por dia.
        Dim snp As DAORecordset
        Try
            ' Rows calculated with nrVersaoCalculo above 2 leave glfQtdDia exactly as it was.
            If snpRelatorio("nrVersaoCalculo").Value > 2 Then Exit Sub

            If snpRelatorio("QtValesPorDia").Value > 0 Then
                glfQtdDia = snpRelatorio("QtValesPorDia").Value
                Exit Sub
            End If

            If supCreateRecordset(
                    $"SELECT QtResEmp, QtEmpRes
                    FROM FuncionarioLinha
                    WHERE CdEmpresaTransp = {snpRelatorio("CdEmpresaTransp").Value}
                        AND CdLinhaTransp = {snpRelatorio("CdLinhaTransp").Value}
                        AND CdMatricula = {snpRelatorio("cdMatricula").Value}
                        AND SqContrato = {snpRelatorio("Sqcontrato").Value}",
                    bd:=glbDataBaseEmpresa,
                    dbODBC:=glbDatabaseEmpresaODBC,
                    snp:=snp,
                    plataforma:=glbPlataforma,
                    snpOptions:=SULibrary.TipoRecordset.dbOpenSnapshot
                ) <> 0 Then
                Exit Sub
            End If

            ' If the query fails or finds no FuncionarioLinha row, glfQtdDia also keeps its
            ' previous value.
            If snp.EOF = False Then
                If snpRelatorio("InSentido").Value = 1 Then
                    glfQtdDia = snp("qtResEmp").Value
                Else
                    glfQtdDia = snp("qtEmpRes").Value
                End If
            End If
        Finally
            snp?.Close()
        End Try
    End Sub


    ''' <summary>
    ''' Returns the form to its defaults and empties both grids down to one blank row each. It then
    ''' prefills the period only when exactly one PeriodoTransporte exists for glfDtRef; with zero
    ''' or several, the user must type the code.
    ''' </summary>
    Private Sub LimpaForm()
        Dim snp As DAORecordset
        Try
            'limpa o campo de período do formulário
            mskCdPeriodoTransp.Clear()

            'Relatório simplificado
            fraQuebra.Enabled = False
            ' Options are reset before the grids are rebuilt, and the period field is re-enabled
            ' further down because mskCdPeriodoTransp_Leave disables it once a period is accepted.
            optSimplificado.Value = False


            'Funcional
            chkInFuncional.Value = vbUnchecked
            chkinSuspensos.Value = vbUnchecked

            'Empresa
            chkEmpresa.Value = vbUnchecked

            'Devolução
            chkdevolucao.Value = vbChecked

            'CdIndFuncional
            mskcdIndicadorFuncional.Clear()

            'CdGrupoInd
            mskcdGrupoIndicador.Clear()

            mskCdPeriodoTransp.Enabled = True

            FraEmpresa.Visible = False
            FraEmpresa.Enabled = False
            trgEmpresa.Enabled = False
            trgEmpresa.Visible = False

            ' ReDim to (0) discards every earlier entry. IncluiNovaLinhaEmpresa then raises the
            ' bound to 1 and the grid shows a single empty row.
            ReDim glfMatrizEmpresa(0)
            trgEmpresa.Rows = 0
            trgEmpresa.Refresh(0)
            IncluiNovaLinhaEmpresa()
            trgEmpresa.Refresh(0)


            trgLotacao.Enabled = False
            trgLotacao.Visible = False

            ' The lotacao grid is rebuilt the same way, ending with bounds 0 to 1 and one row.
            ReDim glfMatrizLotacao(0)
            trgLotacao.Rows = 0
            trgLotacao.Refresh(0)
            IncluiNovaLinhaLotacao()
            trgLotacao.Refresh(0)

            'Reinicializa checkbox de saída e volta
            chkSomente.Value = vbUnchecked

            '=== Relatório ===

            If supCreateRecordset(
                    $"SELECT * " &
                    $"FROM PeriodoTransporte " &
                    $"WHERE DtRefPeriodo = #{Format6(glfDtRef, "mm/dd/yyyy", 0, 0)}#",
                    bd:=glbDataBaseEmpresa,
                    dbODBC:=glbDatabaseEmpresaODBC,
                    snp:=snp,
                    plataforma:=glbPlataforma,
                    snpOptions:=SULibrary.TipoRecordset.dbOpenSnapshot
                 ) <> 0 Then
                Exit Sub
            End If

            If Not snp.EOF Then
                ' Prefilling depends on RecordCount being exactly 1, so an ambiguous date never
                ' chooses a period on the user's behalf.
                If snp.RecordCount = 1 Then
                    mskCdPeriodoTransp.Text = snp("CdPeriodoTransp").Value
                    lblDtInicioPeriodo.Caption = Format6(snp("dtInicioPeriodo").Value, "dd/mm/yyyy", 0, 0)
                    lblDtFimPeriodo.Caption = Format6(snp("dtFimPeriodo").Value, "dd/mm/yyyy", 0, 0)
                End If
            End If

            If supAmbienteDesktop() Then
                lblDtInicioPeriodo.Refresh()
                lblDtFimPeriodo.Refresh()
            End If
        Finally
            snp?.Close()
        End Try
    End Sub


    Private Function MontaLinhaEmpresa(pEmp As String) As String
        Dim snp As DAORecordset
        Try
            Dim Ind As Short = 1

            MontaLinhaEmpresa = ""

            If supCreateRecordset(
                    $"SELECT cdLinhaTransp " &
                    $"FROM LinhaTransporte " &
                    $"WHERE cdEmpresaTransp = {pEmp} " &
                    $"ORDER BY CdLinhaTransp",
                    bd:=glbDataBaseEmpresa,
                    dbODBC:=glbDatabaseEmpresaODBC,
                    snp:=snp,
                    plataforma:=glbPlataforma,
                    snpOptions:=SULibrary.TipoRecordset.dbOpenSnapshot
                ) <> 0 Then
                Exit Function
            End If

            While Not snp.EOF
                ' Ind only suppresses the separator before the first clause. In SQL, AND binds
                ' tighter than OR, so each line clause stays grouped, but the whole fragment needs
                ' parentheses when it is combined with other conditions.
                If Ind <> 1 Then
                    MontaLinhaEmpresa &= " OR "
                End If

                Ind += 1

                MontaLinhaEmpresa &=
                    "MovimentoTransporte.CdLotacao = ' ' " &
                    "and MovimentoTransporte.CdEmpresaTransp = " & pEmp & " " &
                    "and MovimentoTransporte.CdLinhaTransp = " & snp("CdLinhaTransp").Value

                snp.MoveNext()
            End While

            Return MontaLinhaEmpresa
        Finally
            snp?.Close()
        End Try
    End Function


    ''' <summary>
    ''' Builds the same OR-joined fragment as MontaLinhaEmpresa, but both the LinhaTransporte lookup
    ''' and each clause use the lotacao derived from Plot. With no break level, that code is " ".
    ''' </summary>
    Private Function MontaLinhaLotacao(Plot As String, pEmp As String) As String
        Dim snp As DAORecordset
        Try
            Dim Ind As Short
            MontaLinhaLotacao = ""

            If glfInQuebraVale Then
                glfTeste = supEditaMascara(Plot, glfMascara)
                glfTeste = supTiraMascara(glfTeste, glfRetorno)
                If glfRetorno > glfInQuebraVale Then
                    ProcuraLotacaoPai()
                End If
            Else
                glfTeste = Space(1)
            End If

            If supCreateRecordset(
                    $"Select cdLinhaTransp " &
                    $"from LinhaTransporte " &
                    $"where cdEmpresaTransp = {pEmp} " &
                        $"and CdLotacao = '{glfTeste}' " &
                    $"order by CdLinhaTransp",
                    bd:=glbDataBaseEmpresa,
                    dbODBC:=glbDatabaseEmpresaODBC,
                    snp:=snp,
                    plataforma:=glbPlataforma,
                    snpOptions:=SULibrary.TipoRecordset.dbOpenSnapshot
                 ) <> 0 Then
                ' A failed query returns the empty string set at the start, so callers get ""
                ' exactly as when no lines exist.
                Return MontaLinhaLotacao
            End If

            Ind = 1

            While Not snp.EOF
                If Ind <> 1 Then
                    MontaLinhaLotacao &= " OR "
                End If

                Ind += 1

                MontaLinhaLotacao &=
                    $"MovimentoTransporte.CdLotacao = '{glfTeste}' " &
                    $"and MovimentoTransporte.CdEmpresaTransp = {pEmp} " &
                    $"and MovimentoTransporte.CdLinhaTransp = {snp("CdLinhaTransp").Value}"

                snp.MoveNext()
            End While

            Return MontaLinhaLotacao
        Finally
            snp?.Close()
        End Try
    End Function


    ''' <summary>
    ''' Accepts the period code when the field loses focus. Because Val("") is 0, a blank or zero
    ''' code clears the date labels and leaves the field open without any message.
    ''' </summary>
    Public Sub mskCdPeriodoTransp_Leave()
        Try
            If Not supValidaCampo(mskCdPeriodoTransp) Then Exit Sub

            'Valida período
            If Val(mskCdPeriodoTransp.Text) = 0 Then
                lblDtInicioPeriodo.Caption = ""
                lblDtFimPeriodo.Caption = ""

                Exit Sub
            End If

            ' The labels are cleared before LePeriodo runs, so any failed or empty lookup leaves
            ' the start label blank. The check after the call uses that blank label to send focus
            ' back.
            lblDtInicioPeriodo.Caption = ""
            lblDtFimPeriodo.Caption = ""

            If mskCdPeriodoTransp.Text = "" Or Val(mskCdPeriodoTransp.Text) = 0 Then
                supSMsgBox("Informe o Período Transporte.", vbExclamation)
                supVoltaCampo(mskCdPeriodoTransp)
                Exit Sub
            End If

            LePeriodo()

            If lblDtInicioPeriodo.Caption = "" Then
                supVoltaCampo(mskCdPeriodoTransp)
                Exit Sub
            End If

            ' Once a period is found, the period field and its labels are locked and the Imprime
            ' button is enabled. LimpaForm re-enables the field.
            lblDtInicioPeriodo.Enabled = False
            lblDtFimPeriodo.Enabled = False

            Label7.Enabled = False
            Label8.Enabled = False

            mskCdPeriodoTransp.Enabled = False

            sbbButtonBar.Buttons("Imprime").Enabled = True

        Catch ex As Exception
            ' Any exception is handed to supTrataErro with the Err object and no extra context.
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Looks up the same company description as LeEmpresaTransp, but fits it to exactly 19
    ''' characters. A 10-character name gets 9 trailing spaces, and a 25-character name keeps only
    ''' its first 19.
    ''' </summary>
    Private Function nomeEmpresa(Plot, Emp) As String
        Dim snp As DAORecordset
        Try
            If glfInQuebraVale Then
                glfTeste = supEditaMascara(Plot, glfMascara)
                glfTeste = supTiraMascara(glfTeste, glfRetorno)
                If glfRetorno > glfInQuebraVale Then
                    ProcuraLotacaoPai()
                End If
            Else
                glfTeste = Space(1)
            End If

            If supCreateRecordset(
                    $"SELECT DsEmpresaTransp " &
                    $"FROM EmpresaTransporte " &
                    $"WHERE CdLotacao = '{glfTeste}' " &
                        $"AND CdEmpresaTransp = {Emp}",
                    bd:=glbDataBaseEmpresa,
                    dbODBC:=glbDatabaseEmpresaODBC,
                    snp:=snp,
                    plataforma:=glbPlataforma,
                    snpOptions:=SULibrary.TipoRecordset.dbOpenSnapshot
                ) <> 0 Then
                nomeEmpresa = ""
                Exit Function
            End If

            ' When no row matches, the function result is never assigned, so it comes back as
            ' Nothing rather than "".
            If Not snp.EOF Then
                If Len6(snp("DsEmpresaTransp").Value) < 19 Then
                    nomeEmpresa = snp("DsEmpresaTransp").Value & Space(19 - Len6(snp("DsEmpresaTransp").Value))
                Else
                    nomeEmpresa = Mid(snp("DsEmpresaTransp").Value, 1, 19)
                End If
            End If
        Finally
            snp?.Close()
        End Try
    End Function


    ''' <summary>
    ''' Takes company, line and cdLotacao from the current snpRelatorio row, derives the lotacao
    ''' code as the other lookups do, and fits DsLinhaTransp to 19 characters. Because the result
    ''' starts as "", a missing row returns an empty string.
    ''' </summary>
    Private Function NomeLinha(ByRef snpRelatorio As DAORecordset) As String
        Dim snp As DAORecordset
        Try
            NomeLinha = ""

            If glfInQuebraVale Then
                glfTeste = supEditaMascara(snpRelatorio("cdLotacao").Value, glfMascara)
                glfTeste = supTiraMascara(glfTeste, glfRetorno)
                If glfRetorno > glfInQuebraVale Then
                    ProcuraLotacaoPai()
                End If
            Else
                glfTeste = Space(1)
            End If

            If supCreateRecordset(
                    $"SELECT DsLinhaTransp
                    FROM LinhaTransporte
                    WHERE CdEmpresaTransp = {snpRelatorio("CdEmpresaTransp").Value}
                        AND CdLinhaTransp = {snpRelatorio("CdLinhaTransp").Value}
                        AND cdLotacao = '{glfTeste}'",
                    bd:=glbDataBaseEmpresa,
                    dbODBC:=glbDatabaseEmpresaODBC,
                    snp:=snp,
                    plataforma:=glbPlataforma,
                    snpOptions:=SULibrary.TipoRecordset.dbOpenSnapshot
                ) <> 0 Then
                NomeLinha = ""
                Exit Function
            End If

            If Not snp.EOF Then
                ' Shorter descriptions are padded with spaces up to 19 characters; longer ones are
                ' cut by Mid starting at character 1.
                If Len6(snp("DsLinhaTransp").Value) < 19 Then
                    NomeLinha = snp("DsLinhaTransp").Value & Space(19 - Len6(snp("DsLinhaTransp").Value))
                Else
                    NomeLinha = Mid(snp("DsLinhaTransp").Value, 1, 19)
                End If
            End If
        Finally
            snp?.Close()
        End Try
    End Function


    ''' <summary>
    ''' Performs the same line lookup as NomeLinha, but from explicit lotacao, company and line
    ''' arguments. It returns the description at full length, or "" when the query fails or finds
    ''' nothing.
    ''' </summary>
    Private Function NomeLinha1(PLotacao, locEmp, locLinha) As String
        Dim snp As DAORecordset
        Try
            If glfInQuebraVale Then
                glfTeste = supEditaMascara(PLotacao, glfMascara)
                glfTeste = supTiraMascara(glfTeste, glfRetorno)
                If glfRetorno > glfInQuebraVale Then
                    ProcuraLotacaoPai()
                End If
            Else
                glfTeste = Space(1)
            End If

            If supCreateRecordset(
                    $"SELECT DsLinhaTransp
                    FROM LinhaTransporte
                    WHERE CdEmpresaTransp = {locEmp}
                        AND CdLinhaTransp = {locLinha}
                        AND cdLotacao = '{glfTeste}'",
                    bd:=glbDataBaseEmpresa,
                    dbODBC:=glbDatabaseEmpresaODBC,
                    snp:=snp,
                    plataforma:=glbPlataforma,
                    snpOptions:=SULibrary.TipoRecordset.dbOpenSnapshot
                ) <> 0 Then
                NomeLinha1 = ""
                Exit Function
            End If

            If Not snp.EOF Then
                NomeLinha1 = snp("DsLinhaTransp").Value
            Else
                NomeLinha1 = ""
            End If
        Finally
            snp?.Close()
        End Try
    End Function


    ''' <summary>
    ''' When OptConjunto is selected on leaving, the break frame is disabled, the situation frame
    ''' and the value and return checkboxes are enabled, and chkSituacao and chkEmpLinha are cleared
    ''' and disabled. When it is not selected, nothing here changes.
    ''' </summary>
    Public Sub OptConjunto_Leave()
        Try
            If Not supValidaCampo(OptConjunto) Then Exit Sub

            ' Each block tests OptConjunto.Value again, and none of them changes it, so every
            ' block runs under the same condition.
            If OptConjunto.Value Then
                fraQuebra.Enabled = False
            End If

            If OptConjunto.Value Then
                FraSituacao.Enabled = True
            End If


            If OptConjunto.Value Then
                chkImprimeValor.Enabled = True
            End If

            If OptConjunto.Value Then
                chkdevolucao.Enabled = True
            End If

            If OptConjunto.Value Then
                chkSituacao.Value = vbUnchecked
                chkSituacao.Enabled = False
            End If

            If OptConjunto.Value Then
                'Reinicializa chkEmpLinha
                chkEmpLinha.Value = vbUnchecked
                chkEmpLinha.Enabled = False
            End If

        Catch ex As Exception
            ' Errors raised while updating the controls go to supTrataErro, as in the period
            ' handler.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
