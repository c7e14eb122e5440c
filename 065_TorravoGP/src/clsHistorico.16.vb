' Copies an employee contract's position, salary-range, level and workplace data from the
' FichaFinanceiraHeader row for the month the history starts into that contract's Funcionario row.
' The function first reads the current Funcionario values and the header row, both keyed by the
' global glfcdMatricula and glfSqcontrato. It then builds a single UPDATE whose SET list depends
' on the mode string parRegistroaAtualizar. Globals also supply the reference dates and the
' database handles. It returns True when the history starts before the reference month, when there
' is nothing to write, or when the update runs, and False when a read or the update fails.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBRUN
Imports SULibrary.modSUSQL
Imports SULibrary.SUDialogEx
Imports GP.modComum
Imports SULibrary.modSULIB
Imports SULibrary
Imports System.Math
Imports GARMETIX.GP.AcessoDados
Imports VBLibrary

Partial Public Class clsHistorico

#Region "Sincroniza FichaFinanceiraHeader com Funcionario "

    ''' <summary>
    ''' Only the literal text "NULO" switches off the optional date parameters in the
    ''' LOTACAO_FILIAL, LOTACAO_HISTORICO, EMPRESA and MOVIMENTOCONTRATO modes; any other value,
    ''' including the "" default, lets the clause be written. The Destino and Origem parameters are
    ''' all optional, and this function does not read any of the Origem ones.
    ''' </summary>
    Private Function zzzSincronizaFichaFinanceiraHeaderComRegistroContrato(parRegistroaAtualizar, partpRegistro, Optional pardtInicioCargo = "", Optional pardtInicioFaixa = "", Optional pardtInicioNivel = "", Optional parDtRescisao = "(Null Value)" & vbVerticalTab & vbFormFeed, Optional pardtCalcRescisao = "(Null Value)" & vbVerticalTab & vbFormFeed, Optional parCdDesligamento = 0, Optional pardtTransfDestino = 0, Optional parinServicoDestino = "", Optional parcdEmpresaDestino = 0, Optional parcdMatriculaDestino = 0, Optional parsqContratoDestino = 0, Optional pardtTransfOrigem = "(Null Value)" & vbVerticalTab & vbFormFeed, Optional parinServicoOrigem = "", Optional parcdEmpresaorigem = 0, Optional parcdMatriculaOrigem = 0, Optional parsqContratoOrigem = 0) As Boolean
        Dim field As DAORecordset
        Dim origem As DAORecordset
        ' The three optionals whose default is the marker string are passed here before any of
        ' them is compared with "NULO".
        VB6VariantMethods.FixOptionalParameter6(parDtRescisao, pardtCalcRescisao, pardtTransfOrigem)
        Dim sts As Boolean
        Dim Sql As String = ""

        On Error GoTo clsHistorico_zzzSincronizaFichaFinanceiraHeaderComRegistroContrato_Error

        ' Every path that does not reach an explicit True falls through to the error label, which
        ' returns False.
        sts = False

        'Assumir a informação
        'que esta no detalhe do registro da ficha financeira
        If VB6Methods.Format6(glfDtInicioHistorico, "yyyymm", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyymm", 0, 0) Then
            ' Both dates are formatted as fixed-width yyyymm text, so a string comparison orders
            ' them by month. For example, "202303" < "202304" returns True at once and leaves
            ' Funcionario untouched.
            zzzSincronizaFichaFinanceiraHeaderComRegistroContrato = True

            Exit Function
        End If

        ' This query reads the values Funcionario holds now. TUDO and LEICOMPL17320 compare them
        ' with the header so that only changed columns go into the UPDATE, and they also decide
        ' whether the range and level start dates apply.
        Sql = "Select CdCargo, cdFuncaoCargo , nrNivelCargo, dtInicioCargo ,"
        Sql = Sql & " dtInicioFaixa , dtInicioNivel, cdlocal, cdLocalCCheque, cdEstruturaSalarial, "
        Sql = Sql & "  nrSequenciaFaixa, cdGrupoFaixaSalarial  , cdGrupoFuncional"
        Sql = Sql & " FROM Funcionario "
        Sql = Sql & " where cdMatricula = " & glfcdMatricula
        Sql = Sql & " AND sqContrato = " & glfSqcontrato

        ' The branch runs only when supCreateRecordset returns True (-1), because Not of -1 is 0.
        ' Any other result skips to the error label and returns False.
        If (Not supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.recDAOSnapShot, glbPlataforma, field)) = 0 Then
            'ler a Ficha Financeira 01/AA/MM do trabalhador
            Sql = "Select * "
            Sql = Sql & " FROM FichaFinanceiraHeader "
            Sql = Sql & " Where cdMatricula = " & glfcdMatricula
            Sql = Sql & " AND sqContrato = " & glfSqcontrato
            Sql = Sql & " AND tpRegistro = " & partpRegistro
            ' The start-of-history date becomes the first day of its month, written as a
            ' month-first Jet date literal. For example, a history starting 15 March 2023 gives
            ' dtCompetencia = #03/01/2023#.
            Sql = Sql & " AND dtCompetencia = #" & VB6Methods.Format6("01/" & VB6Methods.Format6(glfDtInicioHistorico, "MM/YYYY", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
            Sql = Sql & " ORDER BY dtcompetencia DESC "

            If (Not supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.recDAOSnapShot, glbPlataforma, origem)) = 0 Then
                ' When the header row for that month is missing, no update is built, yet the
                ' function still returns True.
                If Not origem.EOF Then
                    ' "SET#" marks the start of the SET list. Every clause is appended with a
                    ' leading comma, and the marker plus the first comma are replaced later, so no
                    ' case needs to track which clause comes first.
                    Sql = "UPDATE FUNCIONARIO SET#"
                    ' A mode string that matches no Case adds nothing, so the statement stays at
                    ' the marker and is never executed.
                    Select Case parRegistroaAtualizar
                        '---------------------------------------------
                        Case "TUDO"
                            ' The position start date is written only when the argument is a date
                            ' and its month/year differs from the stored one. Changing only the
                            ' day within the same month writes nothing.
                            If VB6Methods.IsDate6(pardtInicioCargo) Then
                                If VB6Methods.Format6(field("dtInicioCargo").Value, "MM/YYYY", 0, 0) <> VB6Methods.Format6(pardtInicioCargo, "MM/YYYY", 0, 0) Then
                                    Sql = Sql & ", dtInicioCargo = #" & VB6Methods.Format6(pardtInicioCargo, "mm/dd/yyyy", 0, 0) & "#"
                                End If
                            End If

                            ' The range start date is only considered when the contract already
                            ' has a positive range sequence. The level date below follows the same
                            ' rule with nrNivelCargo.
                            If Val(field("nrSequenciaFaixa").Value) > 0 Then
                                If VB6Methods.IsDate6(pardtInicioFaixa) Then
                                    If VB6Methods.Format6(field("dtInicioFaixa").Value, "MM/YYYY", 0, 0) <> VB6Methods.Format6(pardtInicioFaixa, "MM/YYYY", 0, 0) Then
                                        Sql = Sql & ", dtInicioFaixa = #" & VB6Methods.Format6(pardtInicioFaixa, "mm/dd/yyyy", 0, 0) & "#"
                                    End If
                                End If
                            End If

                            If Val(field("nrNivelCargo").Value) > 0 Then
                                If VB6Methods.IsDate6(pardtInicioNivel) Then
                                    If VB6Methods.Format6(field("dtInicioNivel").Value, "MM/YYYY", 0, 0) <> VB6Methods.Format6(pardtInicioNivel, "MM/YYYY", 0, 0) Then
                                        Sql = Sql & ", dtInicioNivel = #" & VB6Methods.Format6(pardtInicioNivel, "mm/dd/yyyy", 0, 0) & "#"
                                    End If
                                End If
                            End If

                            ' From here on, each header column is copied only when it differs from
                            ' the Funcionario value, so an unchanged contract produces the
                            ' marker-only statement.
                            If field("nrNivelCargo").Value <> origem("nrNivelCargo").Value Then
                                Sql = Sql & ", nrNivelCArgo = " & origem("nrNivelCargo").Value
                            End If

                            If field("cdFuncaoCargo").Value <> origem("cdFuncaoCargo").Value Then
                                ' The function code is text, so it is passed through
                                ' supDuplicaAspas and wrapped in double quotes. The other copied
                                ' columns are inserted unquoted as numbers.
                                Sql = Sql & ", cdFuncaoCargo = """ & supDuplicaAspas(origem("cdFuncaoCargo").Value) & """"
                            End If
                            If field("cdCargo").Value <> origem("cdCargo").Value Then
                                Sql = Sql & ", cdCargo = " & origem("cdCargo").Value
                            End If

                            If field("cdEstruturaSalarial").Value <> origem("cdEstruturaSalarial").Value Then
                                Sql = Sql & ", cdEstruturaSalarial = " & origem("cdEstruturaSalarial").Value
                            End If
                            If field("cdGrupoFaixaSalarial").Value <> origem("cdGrupoFaixaSalarial").Value Then
                                Sql = Sql & ", cdGrupoFaixaSalarial = " & origem("cdGrupoFaixaSalarial").Value
                            End If
                            If field("cdGrupoFuncional").Value <> origem("cdGrupoFuncional").Value Then
                                Sql = Sql & ", cdGrupoFuncional = " & origem("cdGrupoFuncional").Value
                            End If


                            If field("nrSequenciaFaixa").Value <> origem("nrSequenciaFaixa").Value Then
                                Sql = Sql & ", nrSequenciaFaixa = " & origem("nrSequenciaFaixa").Value
                            End If

                            ' The header's cdlocaltrabalho and cdLocalContracheque map to
                            ' Funcionario's CdLocal and cdLocalCCheque. In this mode they and
                            ' cdFilial are copied only when positive, whether or not they differ.
                            If origem("cdlocaltrabalho").Value > 0 Then
                                Sql = Sql & ", CdLocal = " & origem("cdlocaltrabalho").Value
                            End If

                            If origem("cdLocalContracheque").Value > 0 Then
                                Sql = Sql & ", cdLocalCCheque = " & origem("cdLocalContracheque").Value
                            End If

                            If origem("cdFilial").Value > 0 Then
                                Sql = Sql & ", CdFilial = " & origem("cdFilial").Value
                            End If


                            '---------------------------------------------
                        Case "LOTACAO"
                            ' LOTACAO copies the two workplace columns with no comparison or
                            ' positivity check.
                            Sql = Sql & ", CdLocal = " & origem("cdlocaltrabalho").Value
                            Sql = Sql & ", cdLocalCCheque = " & origem("cdLocalContracheque").Value

                            '---------------------------------------------
                        Case "LOTACAO_FILIAL", "LOTACAO_HISTORICO"
                            ' These two modes also copy the branch, and they stamp each start date
                            ' with today's date (Now) instead of the date argument. The argument
                            ' only decides, through "NULO", whether that date is written.
                            Sql = Sql & ", CdFilial = " & origem("cdFilial").Value

                            Sql = Sql & ", CdLocal = " & origem("cdlocaltrabalho").Value
                            Sql = Sql & ", cdLocalCCheque = " & origem("cdLocalContracheque").Value
                            ' For example, calling with pardtInicioCargo left at its "" default
                            ' still sets dtInicioCargo to today, and passing "NULO" leaves it
                            ' unchanged.
                            If (pardtInicioCargo & "") <> "NULO" Then
                                Sql = Sql & ", dtInicioCargo = #" & VB6Methods.Format6(Now, "mm/dd/yyyy", 0, 0) & "#"
                            End If
                            If (pardtInicioFaixa & "") <> "NULO" Then
                                Sql = Sql & ", dtInicioFaixa = #" & VB6Methods.Format6(Now, "mm/dd/yyyy", 0, 0) & "#"
                            End If
                            If (pardtInicioNivel & "") <> "NULO" Then
                                Sql = Sql & ", dtInicioNivel = #" & VB6Methods.Format6(Now, "mm/dd/yyyy", 0, 0) & "#"
                            End If

                            '---------------------------------------------
                        Case "EMPRESA"

                            Sql = Sql & ", CdFilial = " & origem("cdFilial").Value
                            Sql = Sql & ", CdLocal = " & origem("cdlocaltrabalho").Value
                            Sql = Sql & ", cdLocalCCheque = " & origem("cdLocalContracheque").Value

                            ' The termination dates come from the arguments rather than the
                            ' header, formatted as month-first Jet literals. Each is skipped only
                            ' when its argument is exactly "NULO".
                            If (parDtRescisao & "") <> "NULO" Then
                                Sql = Sql & ", DtRescisao = #" & VB6Methods.Format6(parDtRescisao, "mm/dd/yyyy", 0, 0) & "#"
                            End If
                            If (pardtCalcRescisao & "") <> "NULO" Then
                                Sql = Sql & ", dtCalcRescisao = #" & VB6Methods.Format6(pardtCalcRescisao, "mm/dd/yyyy", 0, 0) & "#"
                            End If
                            ' Val turns a missing or non-numeric argument into 0, so the
                            ' transfer-destination columns and the dismissal code are always
                            ' written, as 0 when not supplied.
                            Sql = Sql & ", CDDESLIGAMENTO = " & Val(parCdDesligamento)
                            Sql = Sql & ", dtTransfDestino = " & Val(pardtTransfDestino)
                            Sql = Sql & ", parinServicoDestino = """ & supDuplicaAspas(parinServicoDestino & "") & """"
                            Sql = Sql & ", cdEmpresaDestino = " & Val(parcdEmpresaDestino)
                            Sql = Sql & ", cdMatriculaDestino = " & Val(parcdMatriculaDestino)
                            Sql = Sql & ", sqContratoDestino = " & Val(parsqContratoDestino)
                            '---------------------------------------------
                        Case "MOVIMENTOCONTRATO"

                            '---------------------------------------------
                            Sql = Sql & ", CdLocal = " & origem("cdlocaltrabalho").Value
                            ' MOVIMENTOCONTRATO copies the workplace columns unconditionally and,
                            ' like the LOTACAO modes, stamps unsuppressed start dates with today.
                            Sql = Sql & ", cdLocalCCheque = " & origem("cdLocalContracheque").Value

                            If (pardtInicioCargo & "") <> "NULO" Then
                                Sql = Sql & ", dtInicioCargo = #" & VB6Methods.Format6(Now, "mm/dd/yyyy", 0, 0) & "#"
                            End If

                            If (pardtInicioFaixa & "") <> "NULO" Then
                                Sql = Sql & ", dtInicioFaixa = #" & VB6Methods.Format6(Now, "mm/dd/yyyy", 0, 0) & "#"
                            End If

                            If (pardtInicioNivel & "") <> "NULO" Then
                                Sql = Sql & ", dtInicioNivel = #" & VB6Methods.Format6(Now, "mm/dd/yyyy", 0, 0) & "#"
                            End If

                            ' cdCargo is the only position column copied unconditionally here. The
                            ' following ones are copied only when the header value is positive or,
                            ' for cdFuncaoCargo, non-blank, so empty header fields never clear
                            ' Funcionario data.
                            Sql = Sql & ", cdCargo = " & origem("cdCargo").Value

                            If origem("cdEstruturaSalarial").Value > 0 Then
                                Sql = Sql & ", cdEstruturaSalarial = " & origem("cdEstruturaSalarial").Value
                            End If

                            If origem("cdGrupoFaixaSalarial").Value > 0 Then
                                Sql = Sql & ", cdGrupoFaixaSalarial  = " & origem("cdGrupoFaixaSalarial").Value
                            End If

                            If origem("nrSequenciaFaixa").Value > 0 Then
                                Sql = Sql & ", nrSequenciaFaixa = " & origem("nrSequenciaFaixa").Value
                            End If

                            If origem("cdGrupoFuncional").Value > 0 Then
                                Sql = Sql & ", cdGrupoFuncional = " & origem("cdGrupoFuncional").Value
                            End If

                            If Trim(origem("cdFuncaoCargo").Value) <> "" Then
                                Sql = Sql & ", cdFuncaoCargo = """ & supDuplicaAspas(origem("cdFuncaoCargo").Value) & """"
                            End If
                            If origem("nrNivelCargo").Value > 0 Then
                                Sql = Sql & ", nrNivelCargo = " & origem("nrNivelCargo").Value
                            End If
                            If origem("cdVinculoEmpregaticio").Value > 0 Then
                                Sql = Sql & ", cdVinculoEmpregaticio = " & origem("cdVinculoEmpregaticio").Value
                            End If


                        ' LEICOMPL17320 repeats the TUDO comparisons without the position start
                        ' date and without workplace or branch copying.
                        Case "LEICOMPL17320"
                            If Val(field("nrSequenciaFaixa").Value) > 0 Then
                                If VB6Methods.IsDate6(pardtInicioFaixa) Then
                                    If VB6Methods.Format6(field("dtInicioFaixa").Value, "MM/YYYY", 0, 0) <> VB6Methods.Format6(pardtInicioFaixa, "MM/YYYY", 0, 0) Then
                                        Sql = Sql & ", dtInicioFaixa = #" & VB6Methods.Format6(pardtInicioFaixa, "mm/dd/yyyy", 0, 0) & "#"
                                    End If
                                End If
                            End If

                            If Val(field("nrNivelCargo").Value) > 0 Then
                                If VB6Methods.IsDate6(pardtInicioNivel) Then
                                    If VB6Methods.Format6(field("dtInicioNivel").Value, "MM/YYYY", 0, 0) <> VB6Methods.Format6(pardtInicioNivel, "MM/YYYY", 0, 0) Then
                                        Sql = Sql & ", dtInicioNivel = #" & VB6Methods.Format6(pardtInicioNivel, "mm/dd/yyyy", 0, 0) & "#"
                                    End If
                                End If
                            End If

                            If field("nrNivelCargo").Value <> origem("nrNivelCargo").Value Then
                                Sql = Sql & ", nrNivelCArgo = " & origem("nrNivelCargo").Value
                            End If

                            ' Unlike in TUDO, the function codes are trimmed before comparison, so
                            ' values differing only in padding are treated as equal and not
                            ' rewritten.
                            If VB6VariantMethods.Trim6(field("cdFuncaoCargo").Value) <> VB6VariantMethods.Trim6(origem("cdFuncaoCargo").Value) Then
                                Sql = Sql & ", cdFuncaoCargo = """ & supDuplicaAspas(origem("cdFuncaoCargo").Value) & """"
                            End If
                            If field("cdCargo").Value <> origem("cdCargo").Value Then
                                Sql = Sql & ", cdCargo = " & origem("cdCargo").Value
                            End If

                            If field("cdEstruturaSalarial").Value <> origem("cdEstruturaSalarial").Value Then
                                Sql = Sql & ", cdEstruturaSalarial = " & origem("cdEstruturaSalarial").Value
                            End If
                            If field("cdGrupoFaixaSalarial").Value <> origem("cdGrupoFaixaSalarial").Value Then
                                Sql = Sql & ", cdGrupoFaixaSalarial = " & origem("cdGrupoFaixaSalarial").Value
                            End If
                            If field("cdGrupoFuncional").Value <> origem("cdGrupoFuncional").Value Then
                                Sql = Sql & ", cdGrupoFuncional = " & origem("cdGrupoFuncional").Value
                            End If

                            If field("nrSequenciaFaixa").Value <> origem("nrSequenciaFaixa").Value Then
                                Sql = Sql & ", nrSequenciaFaixa = " & origem("nrSequenciaFaixa").Value
                            End If

                    End Select 'parRegistroaAtualizar

                    ' When at least one clause was added, the WHERE clause is appended for the
                    ' same matricula and contract that were read above.
                    If Trim(Sql) <> "UPDATE FUNCIONARIO SET#" Then
                        Sql = Sql & " where cdMatricula = " & glfcdMatricula
                        Sql = Sql & " AND sqContrato = " & glfSqcontrato
                        ' Only the first "SET#," is replaced. For example, "UPDATE FUNCIONARIO
                        ' SET#, CdLocal = 5 where ..." becomes "UPDATE FUNCIONARIO  SET  CdLocal =
                        ' 5 where ...", and the extra spaces do no harm.
                        Sql = Replace(Sql, "SET#,", " SET ", 1)
                        ' The update uses the same True (-1) success test as the reads. Any other
                        ' result jumps to the error label, so a failed update returns False.
                        If (Not supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.recDAOUpdate, glbPlataforma)) <> 0 Then GoTo clsHistorico_zzzSincronizaFichaFinanceiraHeaderComRegistroContrato_Error
                    End If
                End If
                ' Reached after a successful update, after building nothing, or when the header
                ' row is missing.
                zzzSincronizaFichaFinanceiraHeaderComRegistroContrato = True

                Exit Function
            End If
        End If
' Runtime errors caught by On Error and failed database calls both end here and return False,
' without any message or logging in this function.
clsHistorico_zzzSincronizaFichaFinanceiraHeaderComRegistroContrato_Error:
        zzzSincronizaFichaFinanceiraHeaderComRegistroContrato = False

        Exit Function

    End Function

#End Region

End Class
