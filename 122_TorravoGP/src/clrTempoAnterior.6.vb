' Saves a contract's service-time history and adds blank rows to it, as part of a partial
' controller class. The save routine first compares the edited rows in LocHistoricoTempoServico
' with the earlier snapshot in ArrayHistoricoAnterior and writes audit lines for exclusions,
' inclusions and changes. It then rewrites the database: it deletes the contract's stored history
' and band rows, inserts the flagged rows again, calls GravaHistTempoServicoContrFaixa for the
' bands, and clears dtAltFxaTpo on Funcionario. Every failing statement calls supRollback and
' leaves the routine, so the later steps don't run. The add-row routine grows the same array and
' grid that the save routine reads.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports GP.DAO
Imports GP.Comum
Imports GP.Dominio
Partial Public Class clrTempoAnterior
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Audit logging runs before any SQL is executed. If a later statement fails and is rolled
    ''' back, the log lines for that save have already been written through supLogAtualizacao.
    ''' </summary>
    Private Sub subGravaHistoricoTempoServicoContr()
        Dim lnpacao As Short
        Dim NrPosicao As Short
        Dim lcLinhaLOG As String = ""
        Dim lcArray As String = ""

        ' Exclusion pass. It walks the snapshot's indices and reads the current array at the same
        ' index, so it assumes that rows keep their positions between the snapshot and the edited
        ' array.
        For NrPosicao = 1 To UBound6(ArrayHistoricoAnterior, 1)

            lnpacao = 0
            ' A row counts as excluded only when all three flags are the literal text "0". An
            ' empty flag does not qualify.
            If LocHistoricoTempoServico(NrPosicao).campo12 = "0" And LocHistoricoTempoServico(NrPosicao).campo13 = "0" And LocHistoricoTempoServico(NrPosicao).campo26 = "0" Then
                lnpacao = 3
            End If

            If lnpacao = 3 Then
                lcLinhaLOG = "EXC HISTORICO TEMPO SERVIÇO CONTR. - Pessoa:" & txtNmFuncionario.Text
                lcLinhaLOG = lcLinhaLOG & " ;Data Início:" & ArrayHistoricoAnterior(NrPosicao).campo1
                lcLinhaLOG = lcLinhaLOG & " ;Data Término:" & ArrayHistoricoAnterior(NrPosicao).campo2
                lcLinhaLOG = lcLinhaLOG & " ;Matrícula:" & glbCdMatricula
                lcLinhaLOG = lcLinhaLOG & " ;Contrato:" & glbSqContrato
                lcLinhaLOG = lcLinhaLOG & " ;Considera Faixa Tempo:" & ArrayHistoricoAnterior(NrPosicao).campo12
                lcLinhaLOG = lcLinhaLOG & " ;Considera Tempo Serviço:" & ArrayHistoricoAnterior(NrPosicao).campo13
                lcLinhaLOG = lcLinhaLOG & " ;Considera Remoção:" & ArrayHistoricoAnterior(NrPosicao).campo26
                lcLinhaLOG = supDuplicaAspas(lcLinhaLOG)
                supLogAtualizacao(sbbButtonBar.Menu, lcLinhaLOG)
            End If

        Next NrPosicao

        ' Rows with an empty start date (campo1) are skipped here. They can still reach the insert
        ' loop below, which uses day-count dates for them.
        For locContador = 1 To UBound6(LocHistoricoTempoServico, 1) 'Verifica as inclusões e alterações
            If LocHistoricoTempoServico(locContador).campo1 <> "" Then
                lnpacao = 1
                ' The start date is the matching key. lnpacao starts at 1 (new row) and becomes 0
                ' on a match, or 2 if any compared field differs.
                For NrPosicao = 1 To UBound6(ArrayHistoricoAnterior, 1)
                    If ArrayHistoricoAnterior(NrPosicao).campo1 = LocHistoricoTempoServico(locContador).campo1 Then
                        lnpacao = 0
                        ' End date, matricula, contract and the three flags are compared. The
                        ' start date cannot differ because it was the key of the match.
                        If ArrayHistoricoAnterior(NrPosicao).campo2 <> LocHistoricoTempoServico(locContador).campo2 Then lnpacao = 2
                        If ArrayHistoricoAnterior(NrPosicao).campo4 <> LocHistoricoTempoServico(locContador).campo4 Then lnpacao = 2
                        If ArrayHistoricoAnterior(NrPosicao).campo5 <> LocHistoricoTempoServico(locContador).campo5 Then lnpacao = 2
                        If ArrayHistoricoAnterior(NrPosicao).campo12 <> LocHistoricoTempoServico(locContador).campo12 Then lnpacao = 2
                        If ArrayHistoricoAnterior(NrPosicao).campo13 <> LocHistoricoTempoServico(locContador).campo13 Then lnpacao = 2
                        If ArrayHistoricoAnterior(NrPosicao).campo26 <> LocHistoricoTempoServico(locContador).campo26 Then lnpacao = 2
                        ' Exit For leaves NrPosicao on the matched snapshot row, which the change
                        ' log below reads for the dates.
                        Exit For
                    End If
                Next NrPosicao

                If lnpacao = 1 Then 'INCLUSAO
                    lcLinhaLOG = "INC HISTORICO TEMPO SERVIÇO CONTR. - Pessoa:" & txtNmFuncionario.Text
                    lcLinhaLOG = lcLinhaLOG & " ;Data Início:" & LocHistoricoTempoServico(locContador).campo1
                    lcLinhaLOG = lcLinhaLOG & " ;Data Término:" & LocHistoricoTempoServico(locContador).campo2
                    lcLinhaLOG = lcLinhaLOG & " ;Matrícula:" & glbCdMatricula
                    lcLinhaLOG = lcLinhaLOG & " ;Contrato:" & glbSqContrato
                    lcLinhaLOG = lcLinhaLOG & " ;Considera Faixa Tempo:" & LocHistoricoTempoServico(locContador).campo12
                    lcLinhaLOG = lcLinhaLOG & " ;Considera Tempo Serviço:" & LocHistoricoTempoServico(locContador).campo13
                    lcLinhaLOG = lcLinhaLOG & " ;Considera Remoção:" & LocHistoricoTempoServico(locContador).campo26
                    lcLinhaLOG = supDuplicaAspas(lcLinhaLOG)
                    ' The result of supLogAtualizacao is tested but nothing is done with it, so a
                    ' failed log line does not stop the save.
                    If Not supLogAtualizacao(sbbButtonBar.Menu, lcLinhaLOG) Then
                    End If
                ElseIf lnpacao = 2 Then 'ALTERACAO
                    ' A change log takes its dates from the snapshot and its flags from the edited
                    ' row, so it records the old period together with the new settings.
                    lcLinhaLOG = "ALT HISTORICO TEMPO SERVIÇO CONTR.- Pessoa:" & txtNmFuncionario.Text
                    lcLinhaLOG = lcLinhaLOG & " ;Data Início:" & ArrayHistoricoAnterior(NrPosicao).campo1
                    lcLinhaLOG = lcLinhaLOG & " ;Data Término:" & ArrayHistoricoAnterior(NrPosicao).campo2
                    lcLinhaLOG = lcLinhaLOG & " ;Matrícula:" & glbCdMatricula
                    lcLinhaLOG = lcLinhaLOG & " ;Contrato:" & glbSqContrato
                    lcLinhaLOG = lcLinhaLOG & " ;Considera Faixa Tempo:" & LocHistoricoTempoServico(locContador).campo12
                    lcLinhaLOG = lcLinhaLOG & " ;Considera Tempo Serviço:" & LocHistoricoTempoServico(locContador).campo13
                    lcLinhaLOG = lcLinhaLOG & " ;Considera Remoção:" & LocHistoricoTempoServico(locContador).campo26
                    lcLinhaLOG = supDuplicaAspas(lcLinhaLOG)
                    supLogAtualizacao(sbbButtonBar.Menu, lcLinhaLOG)
                End If
            End If
        Next locContador

        ' All stored history for the current matricula and contract is removed first. The insert
        ' loop then rebuilds the whole set from the array.
        lcArray = "Delete from HistoricoTempoServicoContr "
        lcArray = lcArray & " where cdMatricula =" & glbCdMatricula
        lcArray = lcArray & " and   sqContrato  =" & glbSqContrato
        If Not supCreateRecordset(lcArray, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supExecute, glbPlataforma) Then
            supRollback()
            Exit Sub
        End If

        For locContador = 1 To UBound6(LocHistoricoTempoServico, 1)
            ' This per-row delete uses the row's own matricula and contract (campo4, campo5) and
            ' its exact period. It runs only when both dates parse and at least one flag is "S".
            If LocHistoricoTempoServico(locContador).campo4 <> "" And _
               LocHistoricoTempoServico(locContador).campo5 <> "" And _
               IsDate6(LocHistoricoTempoServico(locContador).campo1) And _
               IsDate6(LocHistoricoTempoServico(locContador).campo2) And _
              (LocHistoricoTempoServico(locContador).campo12 = "S" Or LocHistoricoTempoServico(locContador).campo13 = "S" Or LocHistoricoTempoServico(locContador).campo26 = "S") Then

                lcArray = "Delete from HistoricoTempoServicoContr "
                lcArray = lcArray & " where cdMatricula =" & LocHistoricoTempoServico(locContador).campo4
                lcArray = lcArray & " and   sqContrato  =" & LocHistoricoTempoServico(locContador).campo5
                ' Dates are written as #mm/dd/yyyy# literals with the month first, whatever the
                ' user's display format.
                lcArray = lcArray & " and    dtDe = #" & Format6(LocHistoricoTempoServico(locContador).campo1, "mm/dd/yyyy", 0, 0) & "#"
                lcArray = lcArray & " and   dtAte = #" & Format6(LocHistoricoTempoServico(locContador).campo2, "mm/dd/yyyy", 0, 0) & "#"
                If Not supCreateRecordset(lcArray, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supExecute, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If
            End If
        Next locContador

        ' Rows whose band flag is "-1" go to subCarregaContainerFaixas before the band table is
        ' cleared and rewritten.
        For locContador = 1 To UBound6(LocHistoricoTempoServico, 1)
            If LocHistoricoTempoServico(locContador).campo12 = "-1" Then
                Call subCarregaContainerFaixas(locContador)
            End If
        Next locContador

        ' The band rows for the contract are deleted here. GravaHistTempoServicoContrFaixa writes
        ' them again after the history inserts.
        lcArray = "Delete from HISTORICO_TEMPO_SERVICO_CONTR_FAIXA "
        lcArray = lcArray & " where cd_Matricula =" & glbCdMatricula
        lcArray = lcArray & " and   sq_Contrato  =" & glbSqContrato

        If Not supCreateRecordset(lcArray, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supExecute, glbPlataforma) Then
            supRollback()
            Exit Sub
        End If

        For locContador = 1 To UBound6(LocHistoricoTempoServico, 1)
            With LocHistoricoTempoServico(locContador)
                ' A row is inserted if any flag has a nonzero numeric value, or if campo31 is
                ' "True". Val gives 0 for "", "0" and non-numeric text such as "S", so "-1" passes
                ' but "S" alone does not.
                If Val(LocHistoricoTempoServico(locContador).campo12) <> 0 _
               Or Val(LocHistoricoTempoServico(locContador).campo13) <> 0 _
               Or Val(LocHistoricoTempoServico(locContador).campo26) <> 0 _
               Or LocHistoricoTempoServico(locContador).campo31 = "True" Then
                    lcArray = "INSERT INTO HistoricoTempoServicoContr ("
                    lcArray = lcArray & "cdPessoa, "
                    lcArray = lcArray & "dtDe, "
                    lcArray = lcArray & "dtAte, "
                    lcArray = lcArray & "nrSequencia, "
                    lcArray = lcArray & "cdMatricula, "
                    lcArray = lcArray & "sqContrato, "
                    lcArray = lcArray & "inFaixaTempo, "
                    lcArray = lcArray & "inTempoServico, "
                    lcArray = lcArray & "inRemocao, "
                    lcArray = lcArray & "nrDias,"
                    lcArray = lcArray & "tpMovimento,"
                    lcArray = lcArray & "inCalculoAtuarial) "
                    lcArray = lcArray & " VALUES ("
                    lcArray = lcArray & supConverteNumeroFormatoAmericano(glbCdPessoa)
                    If IsDate6(.campo1) Then
                        lcArray = lcArray & ", #" & Format6(.campo1, "mm/dd/yyyy", 0, 0) & "#"
                        lcArray = lcArray & ", #" & Format6(.campo2, "mm/dd/yyyy", 0, 0) & "#"
                    Else
                        ' Without a valid start date the period is built from the day count in
                        ' campo3. The start is 01/01/1900 and the end is that date plus campo3 - 1
                        ' days. For example, campo3 = 10 adds 9 days, giving 01/10/1900.
                        lcArray = lcArray & ", #01/01/1900#"
                        ' The global glbItemSelect is reused as scratch space for this
                        ' calculation, and it keeps the computed date after the routine ends.
                        glbItemSelect = .campo3
                        ' A count of zero or less gives a one-day period on 01/01/1900.
                        If glbItemSelect > 0 Then
                            glbItemSelect = glbItemSelect - 1
                            glbItemSelect = DateAdd6("d", CDbl(glbItemSelect), CDate6("01/01/1900"))
                        Else
                            glbItemSelect = "01/01/1900"
                        End If
                        lcArray = lcArray & ", #" & Format6(CDate6(glbItemSelect), "mm/dd/yyyy", 0, 0) & "#"

                    End If

                    ' The values go in column order: sequence campo15, the global matricula and
                    ' contract, the flags campo12, campo13 and campo26, days campo3, movement type
                    ' campo29, and the actuarial flag campo31. They are concatenated without
                    ' quotes, so they must already be valid numeric or boolean SQL text.
                    lcArray = lcArray & ", " & .campo15
                    lcArray = lcArray & ", " & glbCdMatricula
                    lcArray = lcArray & ", " & glbSqContrato
                    lcArray = lcArray & String.Format(", {0}", .campo12)
                    lcArray = lcArray & String.Format(", {0}", .campo13)
                    lcArray = lcArray & String.Format(", {0}", .campo26)
                    lcArray = lcArray & ", " & .campo3
                    lcArray = lcArray & ", " & .campo29
                    lcArray = lcArray & String.Format(", {0}", .campo31)
                    lcArray = lcArray & ")"
                    If Not supCreateRecordset(lcArray, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supExecute, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If
                End If
            End With
        Next locContador

        ' The bands are written only after the history rows exist, and before the contract's
        ' band-change date is cleared.
        GravaHistTempoServicoContrFaixa()

        ' Setting dtAltFxaTpo to null is the last step, so it happens only when every earlier
        ' statement succeeded.
        glbSQL = "update Funcionario set dtAltFxaTpo = null"
        glbSQL = glbSQL & " where cdMatricula =" & glbCdMatricula
        glbSQL = glbSQL & " and   sqContrato =" & glbSqContrato
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supExecute, glbPlataforma) Then
            supRollback()
            Exit Sub
        End If

    End Sub

    Private Sub subIncluiNovaLinha()
        Try

            ' When the second nature option (ListIndex 1) is selected, no row can be added.
            If cboNatureza.ListIndex = 1 Then
                Exit Sub
            End If

            ' ReDim Preserve grows the array by one slot and keeps the existing rows. The new last
            ' slot is the blank row.
            ReDim Preserve LocHistoricoTempoServico(UBound6(LocHistoricoTempoServico, 1) + 1)
            ' The defaults are sequence "0" and movement type "2". The insert query later writes
            ' these as nrSequencia and tpMovimento.
            LocHistoricoTempoServico(UBound6(LocHistoricoTempoServico, 1)).campo15 = "0"
            LocHistoricoTempoServico(UBound6(LocHistoricoTempoServico, 1)).campo29 = "2"
            LocHistoricoTempoServico(UBound6(LocHistoricoTempoServico, 1)).campo30 = "0"
            ' The grid row count is set to the array's upper bound, which keeps the grid and the
            ' array the same length.
            trgTempoServico.Rows = UBound6(LocHistoricoTempoServico, 1)

        Catch E As Exception
            ' Any exception is passed to subTrataErro using the VB Err object rather than the
            ' caught exception.
            subTrataErro(Err)
        End Try

    End Sub

End Class
