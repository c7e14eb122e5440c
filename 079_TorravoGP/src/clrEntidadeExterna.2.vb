' Supports a controller for external entities with database checks and updates. It checks whether
' a worker registration code is already in use, copies the harmful-agent code typed on the form to
' every active contract of a person, and looks up CBO occupation descriptions. Every query goes
' through supCreateRecordset against the company database globals. For each matching contract, the
' Funcionario row is updated first. The HistoricoAgenteNocivo row for the contract's history date
' is then inserted, updated or deleted.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6
Imports System.Math
Imports System.Data.SqlClient
Imports System.Data.SqlTypes

Imports SUControls

Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB

Imports GP.Comum.modMessageBoxResult


Partial Public Class clrEntidadeExterna
    Inherits SULibrary.SUControlador


#Region " Métodos private"
    ''' <summary>
    ''' Returns True when an external entity other than the one on the form already holds this
    ''' registration code. The current entity is excluded through mskCdEntidade, so saving its own
    ''' code again is not a duplicate. If the form field is empty, Val gives 0, and the check covers
    ''' every entity with a CdEntidade other than 0.
    ''' </summary>
    Private Function funVerExisteCdRegTrab(ByVal parCdRegTraba As Integer) As Boolean

        'inicializações
        funVerExisteCdRegTrab = False
        Dim rst As DAORecordset = Nothing

        ' TOP 1 is enough because only existence matters. If the recordset cannot be created, the
        ' result stays False.
        If supCreateRecordset("SELECT TOP 1 cdRegistroTrab FROM ENTIDADEEXTERNA WHERE cdRegistroTrab = " & CStr(parCdRegTraba) & " AND CdEntidade <> " & CStr(Val(mskCdEntidade.Text)), , _
                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rst) Then

            If Not rst.EOF Then funVerExisteCdRegTrab = True

        End If

    End Function
    ''' <summary>
    ''' Checks the same number against cdMatricula in FUNCIONARIO and returns True when any employee
    ''' has it. Unlike the check above, no entity is excluded here.
    ''' </summary>
    Private Function funVerExisteCdRegTrabXCdMatricula(ByVal parCdRegTraba As Integer) As Boolean

        'inicializações
        funVerExisteCdRegTrabXCdMatricula = False
        Dim rst As DAORecordset = Nothing

        If supCreateRecordset("SELECT TOP 1 cdMatricula FROM FUNCIONARIO WHERE cdMatricula = " & CStr(parCdRegTraba), , _
                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rst) Then

            If Not rst.EOF Then funVerExisteCdRegTrabXCdMatricula = True

        End If

    End Function
#End Region

#Region "Rotinas de controle"

#End Region
#Region "Rotinas de Inicialização"

#End Region
#Region "Rotinas de RaisePosRecord"

#End Region
#Region "Rotinas de Validação"


#End Region
#Region "Rotinas de RaisePosDeleteComplete"

#End Region

#Region "Rot Friend - Integração com a Folha"
    ''' <summary>
    ''' Returns -1 (True converted to Short) on success, and also when the user declines the update.
    ''' Returns 0 when any query fails. The history date rule is repeated in the lookup, insert,
    ''' update and delete, so all four must stay identical or rows will stop matching.
    ''' </summary>
    Public Function AtualizaHistoricoAgenteNocivo(ByVal PcdPessoa As Object) As Short


        'INICIALIZAÇÕES
        AtualizaHistoricoAgenteNocivo = False

        Dim rstHistorico As DAORecordset = Nothing

        Dim strCmdSql As String
        ' Selects the person's contracts whose agent code differs from the form value. A contract
        ' qualifies only if it has no rescission date or its rescission falls on or after
        ' glbDtRef. Dates go into the SQL as #mm/dd/yyyy# literals.
        strCmdSql = "SELECT * FROM Funcionario"

        strCmdSql = strCmdSql & " WHERE cdPessoa =" & PcdPessoa

        strCmdSql = strCmdSql & " AND cdAgenteNocivo <> " & Val(mskcdAgenteNocivo.Text)

        strCmdSql = strCmdSql & " AND (dtRescisao is null " & _
                                "or dtRescisao >=#" & Format6(glbDtRef, "mm/dd/yyyy") & "#)"

        If Not supCreateRecordset(strCmdSql, , _
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, _
                                  snpWork) Then Exit Function

        ' The confirmation is asked once, and only when at least one contract matches. Answering
        ' No closes the recordset and reports success without changing anything. With no matching
        ' rows, the loop never runs and the function returns True.
        If Not snpWork.EOF Then

            If supFMsgBox("Confirma atualização Agente Nocivo dos Registros de Contrato com mesma Pessoa?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = DialogResult.No Then

                snpWork.Close()
                AtualizaHistoricoAgenteNocivo = True
                Exit Function

            End If

        End If

        Do While Not snpWork.EOF

            ' The employee row is identified by the pair of matricula and contract sequence.
            ' Matricula alone is not enough.
            strCmdSql = "UPDATE Funcionario SET cdAgenteNocivo =" & Val(mskcdAgenteNocivo.Text)

            strCmdSql = strCmdSql & " WHERE cdMatricula =" & snpWork("cdMatricula").Value

            strCmdSql = strCmdSql & " AND sqContrato =" & snpWork("Sqcontrato").Value

            If Not supCreateRecordset(strCmdSql, , _
                                      glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynamic, glbPlataforma) Then
                Exit Function

            End If

            'Montagem da clausula WHERE: Verificando se o HISTÓRICO já existe a partir da data de ADMISÃO,
            '           para uma determinada matricula e contrato do FUNCIONARIO
            strCmdSql = "SELECT * FROM HistoricoAgenteNocivo"
            ' A history row is keyed by matricula, contract and history date.
            strCmdSql = strCmdSql & " WHERE cdMatricula =" & snpWork("cdMatricula").Value
            strCmdSql = strCmdSql & " AND sqContrato =" & snpWork("Sqcontrato").Value

            'Se a data de ADMISSÃO for MAIOR que a DT_REFERENCIA(glbdtRef) então considerar a
            'DT.ADMISSÃO para o histórico
            If Format6(snpWork("dtAdmissao").Value, "yyyy/mm") > Format6(glbDtRef, "yyyy/mm") Then

                ' Builds day 01 of the admission month and year, so the history is dated to the
                ' start of the month of admission.
                strCmdSql = strCmdSql & " AND DtHistorico = #" & Format6("01/" & Format6(snpWork("dtAdmissao").Value, "mm/yyyy"), "mm/dd/yyyy") & "#"

            Else
                strCmdSql = strCmdSql & " AND DtHistorico = #" & Format6(glbDtRef, "mm/dd/yyyy") & "#"

            End If

            If Not supCreateRecordset(strCmdSql, , _
                                      glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, _
                                      rstHistorico) Then
                snpWork.Close()
                Exit Function

            End If

            ' When no history row exists for that date, a new one is inserted. Otherwise, the
            ' existing row is updated when the form code is positive, or deleted when the code is
            ' zero.
            If rstHistorico.EOF Then
                'Não existe o registro de HISTÓRICO: insere registro

                '   Incluir registro
                strCmdSql = "INSERT INTO HistoricoAgenteNocivo ("
                strCmdSql = strCmdSql & "CdMatricula, "
                strCmdSql = strCmdSql & "sqContrato, "
                strCmdSql = strCmdSql & "dtHistorico, "
                strCmdSql = strCmdSql & "cdAgenteNocivo) "
                strCmdSql = strCmdSql & " VALUES ("
                strCmdSql = strCmdSql & snpWork("cdMatricula").Value
                strCmdSql = strCmdSql & ", " & snpWork("Sqcontrato").Value

                'Se a data de Admissao for MAIOR que a DT_REFERENCIA(glbdtRef) então considerar a
                'DT.ADMISSÃO para o histórico
                If Format6(snpWork("dtAdmissao").Value, "yyyy/mm") > Format6(glbDtRef, "yyyy/mm") Then

                    ' Must produce the same date as the lookup above, so that a later run finds
                    ' this row and updates it instead of inserting a duplicate.
                    strCmdSql = strCmdSql & ", #" & Format6("01/" & Format6(snpWork("dtAdmissao").Value, "mm/yyyy"), "mm/dd/yyyy") & "#"

                Else
                    strCmdSql = strCmdSql & ", #" & Format6(glbDtRef, "mm/dd/yyyy") & "#"

                End If

                strCmdSql = strCmdSql & ", " & Val(mskcdAgenteNocivo.Text)

                strCmdSql = strCmdSql & ")"

                If Not supCreateRecordset(strCmdSql, , _
                                          glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynamic, glbPlataforma) Then
                    rstHistorico.Close()
                    snpWork.Close()
                    Exit Function

                End If

            Else
                'Pode existir o registro

                If Val(mskcdAgenteNocivo.Text) > 0 Then
                    'Atualiza registro

                    strCmdSql = "UPDATE HistoricoAgenteNocivo SET "
                    ' A positive agent code overwrites the existing history row for the same
                    ' matricula, contract and date.
                    strCmdSql = strCmdSql & "cdAgenteNocivo = " & Val(mskcdAgenteNocivo.Text)
                    strCmdSql = strCmdSql & " WHERE cdMatricula =" & snpWork("cdMatricula").Value
                    strCmdSql = strCmdSql & " AND sqContrato =" & snpWork("Sqcontrato").Value

                    'Se a data de Admissao for MAIOR que a DT_REFERENCIA(glbdtRef) então considerar a
                    'DT.ADMISSÃO para o histórico
                    If Format6(snpWork("dtAdmissao").Value, "yyyy/mm") > Format6(glbDtRef, "yyyy/mm") Then

                        strCmdSql = strCmdSql & " AND DtHistorico = #" & Format6("01/" & Format6(snpWork("dtAdmissao").Value, "mm/yyyy"), "mm/dd/yyyy") & "#"

                    Else
                        strCmdSql = strCmdSql & " AND DtHistorico = #" & Format6(glbDtRef, "mm/dd/yyyy") & "#"

                    End If

                    If Not supCreateRecordset(strCmdSql, , _
                                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynamic, glbPlataforma) Then
                        rstHistorico.Close()
                        snpWork.Close()
                        Exit Function

                    End If

                Else
                    'Tem que deletar o registro de historico pois não tem mais conteúdo significativo

                    strCmdSql = "DELETE * FROM HistoricoAgenteNocivo "
                    ' A zero agent code removes the history row for the same key. The code's own
                    ' comment gives the reason: the row no longer has meaningful content.
                    strCmdSql = strCmdSql & " WHERE cdMatricula =" & snpWork("cdMatricula").Value
                    strCmdSql = strCmdSql & " AND sqContrato =" & snpWork("Sqcontrato").Value

                    'Se a data de ADMISSÃO for MAIOR que a DT_REFERENCIA(glbdtRef) então considerar a
                    'DT.ADMISSÃO para o delete do histórico
                    If Format6(snpWork("dtAdmissao").Value, "yyyy/mm") > Format6(glbDtRef, "yyyy/mm") Then

                        strCmdSql = strCmdSql & " AND DtHistorico = #" & Format6("01/" & Format6(snpWork("dtAdmissao").Value, "mm/yyyy"), "mm/dd/yyyy") & "#"

                    Else
                        strCmdSql = strCmdSql & " AND DtHistorico = #" & Format6(glbDtRef, "mm/dd/yyyy") & "#"

                    End If

                    If Not supCreateRecordset(strCmdSql, , _
                                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynamic, glbPlataforma) Then
                        rstHistorico.Close()
                        snpWork.Close()
                        Exit Function

                    End If

                End If

            End If

            ' Closed on every pass because rstHistorico is reassigned by the next contract's
            ' lookup.
            rstHistorico.Close()

            ' Advances to the next contract. Without this step, the loop would repeat the same
            ' contract forever.
            snpWork.MoveNext()

        Loop

        ' Reached only when every contract was processed without a failed query.
        snpWork.Close()

        'Retorna : TRUE
        AtualizaHistoricoAgenteNocivo = True

    End Function

#End Region


#Region "Métodos Privados"

    ''' <summary>
    ''' Returns the CBO description for a group code plus an occupation code. It returns an empty
    ''' string when the group code is zero, when no row matches, or when the query fails. A zero
    ''' occupation code alone does not skip the query.
    ''' </summary>
    Private Function BuscaDescricaoCBO(ByVal parCodigo1 As Object, _
                                       ByVal parCodigo2 As Object) As String

        'INICIALIZAÇÕES
        BuscaDescricaoCBO = ""

        Dim rstDescricao As DAORecordset = Nothing

        ' The numeric Val result is used as a condition, so any non-zero group code counts as
        ' True. Text that is not numeric gives 0 and skips the lookup.
        If Val(parCodigo1) Then

            If Not supCreateRecordset("SELECT DsCboCargo FROM CBOCargo WHERE CdGrupoCboCargo = " & CStr(Val(parCodigo1)) & " AND CdCboCargo = " & CStr(Val(parCodigo2)), _
                                      0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rstDescricao) Then Exit Function

            If Not rstDescricao.EOF Then

                BuscaDescricaoCBO = rstDescricao("dsCboCargo").Value

            End If

            rstDescricao.Close()

        End If

    End Function
    ''' <summary>
    ''' Generic one-column lookup: the table, key column and description column are all taken from
    ''' the arguments. It returns an empty string for a zero code, for no matching row, or for a
    ''' failed query.
    ''' </summary>
    Private Function BuscaDescricaoGrupoCboCargo(ByVal parTabela As Object, _
                                                 ByVal parCodigo As Object, _
                                                 ByVal parCampoChave As Object, _
                                                 ByVal parCampoDescricao As Object) As String

        'INICIALIZAÇÕES
        BuscaDescricaoGrupoCboCargo = ""

        Dim rstDescricao As DAORecordset = Nothing

        ' Same rule as above: a zero or non-numeric code skips the query entirely.
        If Val(parCodigo) Then

            If Not supCreateRecordset("SELECT " & parCampoDescricao & " FROM " & _
                                      parTabela & " WHERE " & parCampoChave & " = " & _
                                      Val(parCodigo), _
                                      0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, _
                                      rstDescricao) Then Exit Function

            If Not rstDescricao.EOF Then

                ' The field is read by the same name that was passed in, so parCampoDescricao must
                ' be a plain column name that the recordset exposes under that name.
                BuscaDescricaoGrupoCboCargo = rstDescricao(parCampoDescricao).Value

            End If

            rstDescricao.Close()

        End If

    End Function

#End Region

End Class
