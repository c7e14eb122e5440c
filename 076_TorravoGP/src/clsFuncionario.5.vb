' Records a cadastral-change history row for an employee contract under the fixed change code 777,
' at most once per matricula, contract and reference competence date. The function first queries
' HistoricoAlteracaoCadastral through supCreateRecordset, building the SQL in the shared glbSQL
' string, and inserts a row only when none matches, optionally after a yes/no prompt. The
' reference date, company database and admission parameter come from globals (glbDtRef,
' glbDataBaseEmpresa, glfParametros), so these must be set before the call.
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient

Imports VBRUN
Imports VBLibrary
Imports SULibrary
Imports SUControls

Partial Friend Class clsFuncionario

#Region "Variaveis declaradas"

#End Region

    '-----------------------------------------------------------------------------------------------'
    ' Rotina            : zzzGravaHistoricoAlteracaoCadastral                                       '
    ' Descricao         : Metodo usado para gravar as alterações, ao cadastro do funcionário,       '
    '                    que foram feitas para trás.                                               '
    '                    Referencia:Modulo Recontrato Servidor e Avulso.                            '
    '-----------------------------------------------------------------------------------------------'
    Private Function zzzGravaHistoricoAlteracaoCadastral(parMatricula As Object, parContrato As Object, parMsg As String, parConteudoAnterior As Object) As Boolean
        ' Returns True when a matching row already exists, when the user declines the prompt, or
        ' after a successful insert. Returns False when an insert fails, and keeps the Boolean
        ' default False when the lookup does not succeed.
        Dim objRs As DAORecordset

        ' The lookup keys on matricula, contract, glbDtRef as a Jet #mm/dd/yyyy# literal and code
        ' 777. Values are concatenated unquoted, so parMatricula and parContrato must be numeric
        ' for the SQL to parse.
        glbSQL = "Select * FROM HistoricoAlteracaoCadastral WHERE " & _
                 "cdMatricula = " & parMatricula

        glbSQL = glbSQL & " And sqContrato = " & parContrato

        glbSQL = glbSQL & " And DtCompetencia = #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"

        glbSQL = glbSQL & " And CdAlteraCadastro = " & 777

        ' The body runs only when the negated result of supCreateRecordset equals zero, which is
        ' the case when the call returns True.
        If (Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adCmdTable, glbPlataforma, _
                                   objRs)) = 0 Then
            ' A row is inserted only when no row matches, keeping one row per key. An existing row
            ' leads straight to Close and True.
            If objRs.EOF Then
                ' An empty parMsg inserts without asking. Otherwise parMsg is shown as a yes/no
                ' question, and the same insert runs only on Yes, while No still returns True.
                If parMsg = "" Then
                    glbSQL = "INSERT INTO HistoricoAlteracaoCadastral ("
                    glbSQL = glbSQL + "cdMatricula, "
                    glbSQL = glbSQL + "sqContrato, "
                    glbSQL = glbSQL + "DtCompetencia, "
                    glbSQL = glbSQL + "CdAlteraCadastro, "
                    glbSQL = glbSQL + "DsConteudoAnterior) "
                    glbSQL = glbSQL + " VALUES ("
                    glbSQL = glbSQL & parMatricula

                    glbSQL = glbSQL & ", " & parContrato

                    ' Comparing the zero-padded yyyy/mm strings orders by year, then month. An
                    ' admission in a later month than glbDtRef therefore stores the first day of
                    ' the admission month, so the row may carry a date other than the one the
                    ' lookup used.
                    If VB6Methods.Format6(glfParametros("dtAdmissaoNova"), "yyyy/mm", 0, 0) > VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                        glbSQL = glbSQL & ", #" & VB6Methods.Format6(("01/" + VB6Methods.Format6(glfParametros("dtAdmissaoNova"), "mm/yyyy", 0, 0)), "mm/dd/yyyy", 0, 0) & "#"
                    Else
                        glbSQL = glbSQL & ", #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
                    End If

                    glbSQL = glbSQL & ", " & 777

                    ' The previous content passes through TrataNulo with "S" and supDuplicaAspas,
                    ' then is wrapped in double quotes, Jet's string delimiter.
                    glbSQL = glbSQL & ", """ & supDuplicaAspas(TrataNulo(parConteudoAnterior, "S")) & """"

                    glbSQL = glbSQL + ")"

                    ' A failed insert returns False and leaves through the exit label.
                    If (Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adCmdText, glbPlataforma)) = 0 Then
                    Else
                        zzzGravaHistoricoAlteracaoCadastral = False
                        GoTo zzzGravaHistoricoAlteracaoCadastralSair
                    End If
                Else
                    If supFMsgBox(parMsg, vbYesNo, 0) = vbYes Then
                        glbSQL = "INSERT INTO HistoricoAlteracaoCadastral ("
                        glbSQL = glbSQL + "cdMatricula, "
                        glbSQL = glbSQL + "sqContrato, "
                        glbSQL = glbSQL + "DtCompetencia, "
                        glbSQL = glbSQL + "CdAlteraCadastro, "
                        glbSQL = glbSQL + "DsConteudoAnterior) "
                        glbSQL = glbSQL + " VALUES ("
                        glbSQL = glbSQL & parMatricula

                        glbSQL = glbSQL & ", " & parContrato

                        If VB6Methods.Format6(glfParametros("dtAdmissaoNova"), "yyyy/mm", 0, 0) > VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                            glbSQL = glbSQL & ", #" & VB6Methods.Format6(("01/" + VB6Methods.Format6(glfParametros("dtAdmissaoNova"), "mm/yyyy", 0, 0)), "mm/dd/yyyy", 0, 0) & "#"
                        Else
                            glbSQL = glbSQL & ", #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
                        End If

                        glbSQL = glbSQL & ", " & 777

                        glbSQL = glbSQL & ", """ & supDuplicaAspas(TrataNulo(parConteudoAnterior, "S")) & """"

                        glbSQL = glbSQL + ")"

                        If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adCmdText, glbPlataforma) Then
                            zzzGravaHistoricoAlteracaoCadastral = False
                            GoTo zzzGravaHistoricoAlteracaoCadastralSair
                        End If
                    End If
                End If
            End If

            ' Reached when the lookup succeeded and no insert failed.
            objRs.Close()
            zzzGravaHistoricoAlteracaoCadastral = True
        End If

zzzGravaHistoricoAlteracaoCadastralSair:
        Exit Function
    End Function
End Class
