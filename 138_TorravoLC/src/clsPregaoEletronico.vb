' Tracks the electronic auction record that belongs to a licitation process, kept in
' PREGAO_ELETRONICO and keyed by process number, year and process type, and moves its FK_SITUACAO
' between states such as awaiting send, blocked, sent and imported. Query methods reduce that
' status to a flag, a raw code or a PKID, while disponibilizarParaEnvio, bloquearEnvio,
' excluirEnvio and funSetStatus create, change or remove the row. Most database calls go through
' supCreateRecordset, whose False return the code treats as success. Calls that pass no recordset
' argument read their result from the shared glbSnapShot right after the call. Other methods read
' the service path configured in INTEGRACAO_PREGAO_ELETRONICO, test whether a supplier qualifies
' for export, and clear a supplier's control tables.
Imports [AS].Comum
Imports SULibrary
Imports VBLibrary
Imports [AS].GridPaginada
Imports [AS].PainelProcesso


''' <summary>
''' Each method builds its SQL by joining the numeric key arguments into the statement text, so
''' callers pass the process number, year and type that identify one PREGAO_ELETRONICO row.
''' </summary>
Public Class clsPregaoEletronico

    Private glfVerificaDados As Boolean


#Region "Sub Function Separada"


    ''' <summary>
    ''' Returns True only when a row exists and its status is anything other than awaiting send. A
    ''' missing row, a failed query or a row still awaiting send all give False. For example, a row
    ''' that disponibilizarParaEnvio has just inserted with enuAgEnvio reads as not existing until
    ''' its status moves on.
    ''' </summary>
    Public Function existePregaoEletronico(ByVal parNrProcesso As Integer,
                                              ByVal parDtAnoProcesso As Int16,
                                              ByVal parcdTipoProcesso As Int16) As Boolean

        Dim fflSQL As String
        Dim frsRecordset As DAORecordset
        Dim auxFlag As Boolean

        fflSQL = "SELECT FK_SITUACAO "
        fflSQL = fflSQL & "FROM PREGAO_ELETRONICO "
        fflSQL = fflSQL & "WHERE NR_PROCESSO = " & parNrProcesso
        fflSQL = fflSQL & " AND DT_ANO_PROCESSO = " & parDtAnoProcesso
        fflSQL = fflSQL & " AND CD_TIPOPROCESSO = " & parcdTipoProcesso


        auxFlag = False
        ' A False return means the query ran; on failure auxFlag keeps its False default.
        If Not supCreateRecordset(fflSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbrsOpenSnapshot, glbPlataforma, frsRecordset) Then

            If frsRecordset.EOF Then
                auxFlag = False
            Else
                ' Only the first matching row is read.
                auxFlag = (frsRecordset("FK_SITUACAO").Value <> enumSituacao.enuAgEnvio)

            End If
        End If

        Return auxFlag

    End Function


    ''' <summary>
    ''' Returns the raw FK_SITUACAO code of the first matching row, or 0 when there is no row or the
    ''' query fails, so the result alone does not tell those two cases apart.
    ''' </summary>
    Public Function RetornaSituacaoPregaoEletronico(ByVal parNrProcesso As Integer,
                                             ByVal parDtAnoProcesso As Int16,
                                             ByVal parcdTipoProcesso As Int16) As Int16

        Dim fflSQL As String
        Dim frsRecordset As DAORecordset
        Dim auxCodigo As Int16

        fflSQL = "SELECT FK_SITUACAO "
        fflSQL = fflSQL & "FROM PREGAO_ELETRONICO "
        fflSQL = fflSQL & "WHERE NR_PROCESSO = " & parNrProcesso
        fflSQL = fflSQL & " AND DT_ANO_PROCESSO = " & parDtAnoProcesso
        fflSQL = fflSQL & " AND CD_TIPOPROCESSO = " & parcdTipoProcesso


        auxCodigo = 0
        If Not supCreateRecordset(fflSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbrsOpenSnapshot, glbPlataforma, frsRecordset) Then

            If Not frsRecordset.EOF Then
                auxCodigo = frsRecordset("FK_SITUACAO").Value
            End If
        End If

        Return auxCodigo

    End Function




    ''' <summary>
    ''' Treats every status other than awaiting send and blocked as sent, so send error, ready to
    ''' import and imported also return True; a missing row or a failed query returns False.
    ''' </summary>
    Public Function enviouPregaoEletronico(ByVal parNrProcesso As Integer,
                                           ByVal parDtAnoProcesso As Int16,
                                           ByVal parcdTipoProcesso As Int16) As Boolean

        'ATENÇÃO: EM VIRTUAL 11 ESTE MÉTODO RETORNAVA TRUE EM TODOS OS ESTADOS QUE NÂO FOSSE AGUARDANDO ENVIO (1)
        'MAS ISTO ESTAVA INCORRETO POIS RETORNAVA BLOQUEADO COMO SE ESTIVESSE JÁ ENVIADO
        'CORRIGI ESTE MÉTODO PARA RETORNAR TRUE SOMENTE PARA O ESTADO DE ENVIADO. OBRIGADO.

        Dim fflSQL As String
        Dim frsRecordset As DAORecordset
        Dim auxFlag As Boolean

        fflSQL = "SELECT FK_SITUACAO "
        fflSQL = fflSQL & "FROM PREGAO_ELETRONICO "
        fflSQL = fflSQL & "WHERE NR_PROCESSO = " & parNrProcesso
        fflSQL = fflSQL & " AND DT_ANO_PROCESSO = " & parDtAnoProcesso
        fflSQL = fflSQL & " AND CD_TIPOPROCESSO = " & parcdTipoProcesso


        auxFlag = False
        If Not supCreateRecordset(fflSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbrsOpenSnapshot, glbPlataforma, frsRecordset) Then

            ' Unlike the sibling checks, this method closes its recordset on both branches.
            If frsRecordset.EOF Then
                frsRecordset.Close()
                auxFlag = False
            Else
                ' A row blocked by bloquearEnvio therefore reads as not sent, the same as one
                ' awaiting send.
                auxFlag = frsRecordset("FK_SITUACAO").Value <> enumSituacao.enuAgEnvio And frsRecordset("FK_SITUACAO").Value <> enumSituacao.enuBloqueado

                frsRecordset.Close()
            End If
        End If

        Return auxFlag

    End Function


    ''' <summary>
    ''' True only when the first matching row is in the imported state; no row or a failed query
    ''' gives False.
    ''' </summary>
    Public Function importouPregaoEletronico(ByVal parNrProcesso As Integer,
                                           ByVal parDtAnoProcesso As Int16,
                                           ByVal parcdTipoProcesso As Int16) As Boolean


        Dim fflSQL As String
        Dim frsRecordset As DAORecordset
        Dim auxFlag As Boolean

        fflSQL = "SELECT FK_SITUACAO "
        fflSQL = fflSQL & "FROM PREGAO_ELETRONICO "
        fflSQL = fflSQL & "WHERE NR_PROCESSO = " & parNrProcesso
        fflSQL = fflSQL & " AND DT_ANO_PROCESSO = " & parDtAnoProcesso
        fflSQL = fflSQL & " AND CD_TIPOPROCESSO = " & parcdTipoProcesso


        auxFlag = False
        If Not supCreateRecordset(fflSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbrsOpenSnapshot, glbPlataforma, frsRecordset) Then

            If Not frsRecordset.EOF Then
                auxFlag = frsRecordset("FK_SITUACAO").Value = enumSituacao.enuImportado

            End If
        End If

        Return auxFlag

    End Function


    ''' <summary>
    ''' Starts from True, so a missing row or a failed query reports no response. When a row exists,
    ''' the result equals importouPregaoEletronico for the same key: True only in the imported
    ''' state.
    ''' </summary>
    Public Function semRespostaPregaoEletronico(ByVal parNrProcesso As Integer,
                                     ByVal parDtAnoProcesso As Int16,
                                     ByVal parcdTipoProcesso As Int16) As Boolean


        Dim fflSQL As String
        Dim frsRecordset As DAORecordset
        Dim auxFlag As Boolean

        fflSQL = "SELECT FK_SITUACAO "
        fflSQL = fflSQL & "FROM PREGAO_ELETRONICO "
        fflSQL = fflSQL & "WHERE NR_PROCESSO = " & parNrProcesso
        fflSQL = fflSQL & " and DT_ANO_PROCESSO = " & parDtAnoProcesso
        fflSQL = fflSQL & " and CD_TIPOPROCESSO = " & parcdTipoProcesso


        auxFlag = True
        If Not supCreateRecordset(fflSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbrsOpenSnapshot, glbPlataforma, frsRecordset) Then

            If Not frsRecordset.EOF Then
                auxFlag = frsRecordset("FK_SITUACAO").Value = enumSituacao.enuImportado

            End If
        End If

        Return auxFlag

    End Function

    ''' <summary>
    ''' Puts the process in the awaiting-send state. It inserts a new row when none exists, or
    ''' resets an existing row unless that row is already sent or in send error. It returns True
    ''' when no statement failed, including when a sent or errored row is left unchanged; a failed
    ''' SELECT, INSERT or UPDATE returns False.
    ''' </summary>
    Public Function disponibilizarParaEnvio(ByVal parNrProcesso As Integer, ByVal parDtAnoProcesso As Int16, ByVal parcdTipoProcesso As Int16, ByVal parNrModalidade As Integer) As Boolean
        Dim fflSQL As String

        fflSQL = "SELECT PKID, FK_SITUACAO "
        fflSQL = fflSQL & "FROM PREGAO_ELETRONICO "
        fflSQL = fflSQL & "WHERE NR_PROCESSO = " & parNrProcesso
        fflSQL = fflSQL & " and DT_ANO_PROCESSO = " & parDtAnoProcesso
        fflSQL = fflSQL & " and CD_TIPOPROCESSO = " & parcdTipoProcesso

        disponibilizarParaEnvio = False
        ' No recordset argument is passed, so the existing row is read from glbSnapShot.
        If Not supCreateRecordset(fflSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbrsOpenSnapshot, glbPlataforma) Then
            If glbSnapShot.EOF Then
                fflSQL = ""
                fflSQL = fflSQL & " INSERT INTO PREGAO_ELETRONICO (FK_SITUACAO, NR_PROCESSO, DT_ANO_PROCESSO, CD_TIPOPROCESSO, Cd_Unidade_Gestora, NR_MODALIDADE)"
                fflSQL = fflSQL & "      VALUES ( " & enumSituacao.enuAgEnvio & ",  " & parNrProcesso & ", " & parDtAnoProcesso & ", " & parcdTipoProcesso & ", "
                ' The managing unit comes from the first matching PROCESSOLICITATORIO row through
                ' a scalar subquery. If no process matches, SQL stores NULL in Cd_Unidade_Gestora.
                fflSQL = fflSQL & "              (SELECT TOP 1 P.cdunidadegestora FROM PROCESSOLICITATORIO P WHERE P.nrProcesso = " & parNrProcesso & " AND P.dtAnoProcesso = " & parDtAnoProcesso & " and P.cdTipoProcesso = " & parcdTipoProcesso & ") "
                fflSQL = fflSQL & ", " & parNrModalidade & ")"
                ' A True return here means the insert failed, so the function leaves with its
                ' False default.
                If supCreateRecordset(fflSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbrsOpenDynaset, glbPlataforma) Then
                    Exit Function
                End If
            Else
                ' Worked case: a row in enuBloqueado is reset to enuAgEnvio and the function
                ' returns True, while a row in enuEnviado is left as it is and the function still
                ' returns True.
                If glbSnapShot("FK_SITUACAO").Value <> enumSituacao.enuEnviado And glbSnapShot("FK_SITUACAO").Value <> enumSituacao.enuErroEnvio Then
                    fflSQL = " UPDATE PREGAO_ELETRONICO SET FK_SITUACAO = " & enumSituacao.enuAgEnvio & " WHERE PKID = " & glbSnapShot("Pkid").Value
                    If supCreateRecordset(fflSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbrsOpenDynaset, glbPlataforma) Then
                        Exit Function
                    End If
                End If

            End If
            ' Reached after a successful insert, a successful update, or when the status check
            ' skipped the update.
            disponibilizarParaEnvio = True
        End If
    End Function

    ''' <summary>
    ''' Counterpart of disponibilizarParaEnvio that sets enuBloqueado, with a different result rule.
    ''' It returns True only when its INSERT or UPDATE actually ran, so a row already sent stays
    ''' unchanged and gives False. Unlike disponibilizarParaEnvio, a row in send error is blocked
    ''' too.
    ''' </summary>
    Public Function bloquearEnvio(ByVal parNrProcesso As Integer, ByVal parDtAnoProcesso As Int16, ByVal parcdTipoProcesso As Int16, ByVal parNrModalidade As Integer) As Boolean
        Dim fflSQL As String

        fflSQL = "SELECT PKID, FK_SITUACAO "
        fflSQL = fflSQL & "FROM PREGAO_ELETRONICO "
        fflSQL = fflSQL & "WHERE NR_PROCESSO = " & parNrProcesso
        fflSQL = fflSQL & " and DT_ANO_PROCESSO = " & parDtAnoProcesso
        fflSQL = fflSQL & " and CD_TIPOPROCESSO = " & parcdTipoProcesso

        bloquearEnvio = False
        If Not supCreateRecordset(fflSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbrsOpenSnapshot, glbPlataforma) Then
            If glbSnapShot.EOF Then
                fflSQL = ""
                fflSQL = fflSQL & " INSERT INTO PREGAO_ELETRONICO (FK_SITUACAO,NR_PROCESSO, DT_ANO_PROCESSO, CD_TIPOPROCESSO, Cd_Unidade_Gestora, NR_MODALIDADE)"
                fflSQL = fflSQL & "      VALUES ( " & enumSituacao.enuBloqueado & ", " & parNrProcesso & ", " & parDtAnoProcesso & ", " & parcdTipoProcesso & ", "
                fflSQL = fflSQL & "              (SELECT TOP 1 P.cdunidadegestora FROM PROCESSOLICITATORIO P WHERE P.nrProcesso = " & parNrProcesso & " AND P.dtAnoProcesso = " & parDtAnoProcesso & " and P.cdTipoProcesso = " & parcdTipoProcesso & ") "
                fflSQL = fflSQL & ", " & parNrModalidade & ")"
                If Not supCreateRecordset(fflSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbrsOpenDynaset, glbPlataforma) Then
                    bloquearEnvio = True
                End If
            Else
                ' Any status except sent is overwritten here, including the ready-to-import and
                ' imported states.
                If glbSnapShot("FK_SITUACAO").Value <> enumSituacao.enuEnviado Then
                    fflSQL = " UPDATE PREGAO_ELETRONICO SET FK_SITUACAO = " & enumSituacao.enuBloqueado & " WHERE PKID = " & glbSnapShot("Pkid").Value
                    If Not supCreateRecordset(fflSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbrsOpenDynaset, glbPlataforma) Then
                        bloquearEnvio = True
                    End If
                End If

            End If
        End If
    End Function

    ''' <summary>
    ''' Takes the year before the process number, unlike the other methods, so callers must pass the
    ''' arguments in that order. It deletes only when a row exists and its status is none of sent,
    ''' ready to import or imported; in every other case it returns False.
    ''' </summary>
    Public Function excluirEnvio(ByVal parDtAnoProcesso As Int16, ByVal parNrProcesso As Integer, ByVal parcdTipoProcesso As Int16) As Boolean
        Dim fflSQL As String
        Dim cdPregaoEletronico As Integer

        fflSQL = "SELECT PKID, FK_SITUACAO "
        fflSQL = fflSQL & "FROM PREGAO_ELETRONICO "
        fflSQL = fflSQL & "WHERE NR_PROCESSO = " & parNrProcesso
        fflSQL = fflSQL & " and DT_ANO_PROCESSO = " & parDtAnoProcesso
        fflSQL = fflSQL & " and CD_TIPOPROCESSO = " & parcdTipoProcesso

        excluirEnvio = False
        If Not supCreateRecordset(fflSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbrsOpenSnapshot, glbPlataforma) Then
            If Not glbSnapShot.EOF Then
                ' The PKID is kept in a local because the following deletes also go through
                ' supCreateRecordset.
                cdPregaoEletronico = glbSnapShot("Pkid").Value
                If glbSnapShot("FK_SITUACAO").Value <> enumSituacao.enuEnviado And glbSnapShot("FK_SITUACAO").Value <> enumSituacao.enuAptoImportar And glbSnapShot("FK_SITUACAO").Value <> enumSituacao.enuImportado Then
                    ' File rows in PREGAO_ELETRONICO_ARQUIVO are deleted first. The main row is
                    ' deleted only after that succeeds, so a failed file delete leaves the main
                    ' row in place and the result False.
                    If Not supCreateRecordset(" DELETE FROM PREGAO_ELETRONICO_ARQUIVO WHERE FK_PREGAO_ELETRONICO = " & cdPregaoEletronico, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbrsOpenDynaset, glbPlataforma) Then
                        If Not supCreateRecordset(" DELETE FROM PREGAO_ELETRONICO WHERE PKID = " & cdPregaoEletronico, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbrsOpenDynaset, glbPlataforma) Then
                            excluirEnvio = True
                        End If
                    End If
                End If

            End If
        End If
    End Function

    ''' <summary>
    ''' Writes the given status to the row with PKID parID through clsSQL.RawExecuta. It does not
    ''' read or check the current status, so it can set states that the transition methods above
    ''' refuse.
    ''' </summary>
    Public Sub funSetStatus(ByVal parID As Integer, ByVal parIdSituacao As enumSituacao)
        clsSQL.RawExecuta("UPDATE PREGAO_ELETRONICO SET FK_SITUACAO = " & parIdSituacao & " WHERE PKID = " & parID, Nothing)
    End Sub

    ''' <summary>
    ''' Returns True only when the first INTEGRACAO_PREGAO_ELETRONICO row has a non-empty
    ''' DS_CAMINHO. No row or an empty path shows a warning to the user and returns False; a failed
    ''' query returns False without a message.
    ''' </summary>
    Public Function funIntegradoPregaoEletronico() As Boolean
        Dim fflSQL As String

        fflSQL = "SELECT DS_CAMINHO FROM INTEGRACAO_PREGAO_ELETRONICO "

        funIntegradoPregaoEletronico = False

        ' Passes glbDataBaseODBC and modXLIB.glbDataBaseODBCLC as the connection arguments, not
        ' glbDatabase as the status methods do.
        If Not supCreateRecordset(fflSQL, 0, glbDataBaseODBC, modXLIB.glbDataBaseODBCLC, TipoRecordset.dbrsOpenSnapshot, glbPlataforma) Then
            If glbSnapShot.EOF Then

                supSMsgBox(String.Format("Não foi definido a URL do serviço {0} de envio do pregão eletrônico.", "GARMETIX") + vbNewLine + vbNewLine + "Verifique os parâmetros gerais do sistema.", vbExclamation)
                glbSnapShot.Close()
                funIntegradoPregaoEletronico = False
                Exit Function
            Else
                If CStr(glbSnapShot("DS_CAMINHO").Value) = "" Then

                    supSMsgBox(String.Format("Não foi definido a URL do serviço {0} de envio do pregão eletrônico.", "GARMETIX") + vbNewLine + vbNewLine + "Verifique os parâmetros gerais do sistema.", vbExclamation)
                    funIntegradoPregaoEletronico = False
                    Exit Function
                Else
                    funIntegradoPregaoEletronico = True
                    Exit Function
                End If
            End If
        End If

    End Function


    ''' <summary>
    ''' Runs a chain of checks on one supplier and returns False at the first one that fails. The
    ''' supplier must exist, have InPessoaFisicaJuridica of 2 or less, have no FornecedorImpedido
    ''' entry for its document number, hold a certificate valid today or later, have a contact of
    ''' type 3, and have a MaterialFornecedor row for at least one item of parListaProcessos. It
    ''' returns True only when all checks pass.
    ''' </summary>
    Public Function FunFornecedorAptoExportacao(ByVal parCdFornecedor As Object, ByVal parListaProcessos As clsContainer) As Boolean

        Dim fflSQL As String
        Dim aRs As DAORecordset
        Dim auxQtdeRegistros As Integer

        fflSQL = "Select InPessoaFisicaJuridica,NrCGCCPF from Fornecedor Where CdFornecedor = " & parCdFornecedor


        ' The supplier row goes into aRs so that it stays readable while the following counts use
        ' glbSnapShot.
        Call supCreateRecordset(fflSQL, _
                                0, _
                                glbDataBaseODBC, _
                                glbDataBaseODBC, _
                                TipoRecordset.dbrsOpenSnapshot, _
                                glbPlataforma, _
                                aRs)

        If aRs.EOF Then
            aRs.Close()
            FunFornecedorAptoExportacao = False
            Exit Function
        End If

        'FornecedorImpedido
        If aRs("inPessoaFisicaJuridica").Value > 2 Then
            aRs.Close()
            FunFornecedorAptoExportacao = False
            Exit Function
        End If

        ' The impediment list is matched by the supplier's document number, not its code; any
        ' count above zero rejects the supplier.
        Call supCreateRecordset("Select Count(*) as QtdeRegistros from FornecedorImpedido " _
                                & "Where NrCGCCPF = """ & aRs("nrCgcCpf").Value & """", _
                                0, _
                                glbDataBaseODBC, _
                                glbDataBaseODBC, _
                                TipoRecordset.dbrsOpenSnapshot, _
                                glbPlataforma)

        ' glbSnapShot is read right after the count query, and aRs is closed on both branches.
        If glbSnapShot("QtdeRegistros").Value > 0 Then
            glbSnapShot.Close()
            aRs.Close()
            FunFornecedorAptoExportacao = False
            Exit Function
        Else
            glbSnapShot.Close()
            aRs.Close()
        End If

        'Certificado
        Call supCreateRecordset("Select Count(*) as QtdeRegistros from Certificado " _
                                & "Where " & " Certificado.CdFornecedor = " & parCdFornecedor & " and " _
                                & " Certificado.DtValidade >= " & supRetornaDataSQL(Today), _
                                0, _
                                glbDataBaseODBC, _
                                glbDataBaseODBC, _
                                TipoRecordset.dbrsOpenSnapshot, _
                                glbPlataforma)

        ' DtValidade is compared with today's date as formatted by supRetornaDataSQL, so a
        ' certificate that expires today still counts.
        If glbSnapShot("QtdeRegistros").Value = 0 Then
            glbSnapShot.Close()
            FunFornecedorAptoExportacao = False
            Exit Function
        Else
            glbSnapShot.Close()
        End If

        'ContatosFornecedor
        Call supCreateRecordset("Select Count(*) as QtdeRegistros from ContatosFornecedor " _
                                & "Where " & " ContatosFornecedor.CdFornecedor = " & parCdFornecedor & " and " _
                                & " ContatosFornecedor.CdTipoContato = 3", _
                                0, _
                                glbDataBaseODBC, _
                                glbDataBaseODBC, _
                                TipoRecordset.dbrsOpenSnapshot, _
                                glbPlataforma)

        ' A count of zero contacts of type 3 rejects the supplier.
        If glbSnapShot("QtdeRegistros").Value = 0 Then
            glbSnapShot.Close()
            FunFornecedorAptoExportacao = False
            Exit Function
        Else
            glbSnapShot.Close()
        End If

        'MaterialFornecedor
        Call supCreateRecordset("Select Count(*) as QtdeRegistros from MaterialFornecedor " _
                                & "Where " & "MaterialFornecedor.CdMaterial in " & clsPregaoEletronicoComum.ObterSQLFornecedoresVersusItens(parListaProcessos, False) _
                                & " and MaterialFornecedor.CdFornecedor = " & parCdFornecedor, _
                                0, _
                                glbDataBaseODBC, _
                                glbDataBaseODBC, _
                                TipoRecordset.dbrsOpenSnapshot, _
                                glbPlataforma)

        ' The text returned by clsPregaoEletronicoComum.ObterSQLFornecedoresVersusItens for
        ' parListaProcessos is placed after IN, so one matching material row for this supplier is
        ' enough to pass.
        If glbSnapShot("QtdeRegistros").Value = 0 Then
            glbSnapShot.Close()
            FunFornecedorAptoExportacao = False
            Exit Function
        Else
            glbSnapShot.Close()
        End If

        FunFornecedorAptoExportacao = True

    End Function

    ''' <summary>
    ''' Marked obsolete. It returns True when a PROCESSOLICITATORIO row matches the year, number,
    ''' type and managing unit, and False when none does or the query fails.
    ''' </summary>
    <Obsolete>
    Public Function subUtilizaPregaoEletronico(ByVal parDtAnoProcesso As Int16, ByVal parNrProcesso As Double, ByVal patcdTipoProcesso As Int16, ByVal patcdUnidadeGestora As Int16) As Boolean

        Dim fflSQL As String
        Dim frsRecordset As DAORecordset

        fflSQL = "SELECT * FROM PROCESSOLICITATORIO "
        subUtilizaPregaoEletronico = False
        If Not supCreateRecordset(fflSQL & " WHERE dtAnoProcesso = " & parDtAnoProcesso &
                     " AND nrProcesso = " & parNrProcesso &
                     " AND cdTipoProcesso = " & patcdTipoProcesso &
                     " AND cdUnidadeGestora = " & patcdUnidadeGestora,
                     0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbrsOpenSnapshot, glbPlataforma, frsRecordset) Then

            If Not frsRecordset.EOF Then
                subUtilizaPregaoEletronico = True
            End If

            frsRecordset.Close()
        End If

    End Function


    ''' <summary>
    ''' Returns the service path from the first INTEGRACAO_PREGAO_ELETRONICO row. When there is no
    ''' row or the path is empty, it warns the user and returns an empty string. If the query itself
    ''' fails, control reaches End Function without a Return, and the function yields Nothing rather
    ''' than an empty string.
    ''' </summary>
    Public Function funIntegradoPregaoEletronicoCaminhoWebService() As String
        Dim fflSQL As String
        Dim auxCaminho As String

        auxCaminho = ""
        fflSQL = "SELECT DS_CAMINHO FROM INTEGRACAO_PREGAO_ELETRONICO "

        If Not supCreateRecordset(fflSQL, 0, glbDataBaseODBC, modXLIB.glbDataBaseODBCLC, TipoRecordset.dbrsOpenSnapshot, glbPlataforma) Then
            If glbSnapShot.EOF Then
                supSMsgBox(String.Format("Não foi definido a URL do serviço {0} de envio do pregão eletrônico.", "GARMETIX") + vbNewLine + vbNewLine + "Verifique os parâmetros gerais do sistema.", vbExclamation)
                glbSnapShot.Close()
                Return ""
            End If

            auxCaminho = glbSnapShot("DS_CAMINHO").Value
            ' The snapshot is closed before the empty check, so both remaining return paths leave
            ' it closed.
            glbSnapShot.Close()

            If auxCaminho = "" Then
                supSMsgBox(String.Format("Não foi definido a URL do serviço {0} de envio do pregão eletrônico.", "GARMETIX") + vbNewLine + vbNewLine + "Verifique os parâmetros gerais do sistema.", vbExclamation)
                Return ""
            End If

            Return auxCaminho
        End If
    End Function

    ''' <summary>
    ''' Finds the supplier's most recent event (the highest PKID) and returns its PKID, or 0 when
    ''' there is none. A failed query also ends with 0, the Integer default. The subquery is
    ''' compared with =, so it must yield at most one PREGAO_ELETRONICO_FORNECEDOR row for the
    ''' statement to run.
    ''' </summary>
    Public Function funRetornaPKIDFornecedorEvento(ByVal cdFornecedor As Integer) As Integer
        Dim cdPregaoEletronicoFornecedorEvento As Integer

        If Not supCreateRecordset("SELECT TOP 1 PKID FROM PREGAO_ELETRONICO_EVENTO WHERE FK_PREGAO_ELETRONICO_FORNECEDOR = (SELECT PKID FROM PREGAO_ELETRONICO_FORNECEDOR WHERE CD_FORNECEDOR = " & cdFornecedor & " ) ORDER BY PKID DESC", 0, glbDataBaseODBC, modXLIB.glbDataBaseODBCLC, TipoRecordset.dbrsOpenSnapshot, glbPlataforma) Then

            If Not glbSnapShot.EOF Then
                cdPregaoEletronicoFornecedorEvento = glbSnapShot("Pkid").Value
                glbSnapShot.Close()
                Return cdPregaoEletronicoFornecedorEvento
            Else
                glbSnapShot.Close()
                Return 0
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns the PKID of the process's PREGAO_ELETRONICO row, or 0 when none exists. A failed
    ''' query also falls through to the Integer default of 0.
    ''' </summary>
    Public Function funRetornaPKIDPregaoEletronico(ByVal parNrProcesso As Integer, ByVal parAnoProcesso As Int16, ByVal parcdTipoProcesso As Int16) As Integer
        Dim cdPregaoEletronico As Integer

        If Not supCreateRecordset("" _
                                 & "  SELECT PKID  " _
                                 & "  FROM PREGAO_ELETRONICO  " _
                                 & "  WHERE NR_PROCESSO = " & parNrProcesso _
                                 & "  AND DT_ANO_PROCESSO = " & parAnoProcesso _
                                 & "  AND CD_TIPOPROCESSO = " & parcdTipoProcesso, 0, glbDataBaseODBC, modXLIB.glbDataBaseODBCLC, TipoRecordset.dbrsOpenSnapshot, glbPlataforma) Then

            If Not glbSnapShot.EOF Then
                cdPregaoEletronico = glbSnapShot("Pkid").Value
                glbSnapShot.Close()
                Return cdPregaoEletronico
            Else
                glbSnapShot.Close()
                Return 0
            End If
        End If

    End Function

    ''' <summary>
    ''' Returns the newest event of the process that has at least one file with FK_SITUACAOARQUIVO =
    ''' 1, or 0 otherwise. Example: if events 10 and 12 exist and only 10 has such a file, TOP 1
    ''' with ORDER BY PKID DESC picks 10.
    ''' </summary>
    Public Function funRetornaPKIDPregaoEvento(ByVal parNrProcesso As Integer, ByVal parAnoProcesso As Int16, ByVal parcdTipoProcesso As Int16) As Integer

        If Not supCreateRecordset("" _
            & " SELECT TOP 1 PKID  " _
            & "   FROM PREGAO_ELETRONICO_EVENTO  " _
            & "  WHERE FK_PREGAO_ELETRONICO = (  " _
            & "         SELECT PKID  " _
            & "         FROM PREGAO_ELETRONICO  " _
            & "         WHERE NR_PROCESSO = " & parNrProcesso _
            & "             AND DT_ANO_PROCESSO = " & parAnoProcesso _
            & "             AND CD_TIPOPROCESSO = " & parcdTipoProcesso _
            & "         )  " _
            & "   AND EXISTS (SELECT 1 FROM PREGAO_ELETRONICO_ARQUIVO AQ  " _
            & "                WHERE AQ.FK_Pregao_Eletronico_Evento = PREGAO_ELETRONICO_EVENTO.PKID " _
            & "             AND AQ.FK_SITUACAOARQUIVO = 1)  " _
            & " ORDER BY PKID DESC  ", 0, glbDataBaseODBC, modXLIB.glbDataBaseODBCLC, TipoRecordset.dbrsOpenSnapshot, glbPlataforma) Then

            If Not glbSnapShot.EOF Then
                Return glbSnapShot("Pkid").Value
            Else
                Return 0
            End If

        End If

    End Function


    ''' <summary>
    ''' True when at least one file row points to the event; an empty result or a failed query gives
    ''' False.
    ''' </summary>
    Public Function funExisteArquivosByEventoFornecedor(ByVal cdPKIDEvento As Integer) As Boolean

        If Not supCreateRecordset("SELECT TOP 1 PKID FROM PREGAO_ELETRONICO_ARQUIVO WHERE FK_PREGAO_ELETRONICO_EVENTO = " & cdPKIDEvento, 0, glbDataBaseODBC, glbDataBaseODBC, TipoRecordset.dbrsOpenSnapshot, glbPlataforma) Then
            If Not glbSnapShot.EOF Then
                Return True
            Else
                Return False
            End If
        End If

    End Function

    ''' <summary>
    ''' Removes the supplier's rows from the control table and its related tables in a fixed order.
    ''' Because a True return from supCreateRecordset marks a failure, the first failed delete stops
    ''' the sequence and leaves the later tables untouched. Exceptions are not rethrown; they are
    ''' shown to the user as a message translated by supRetornaErroTraduzido.
    ''' </summary>
    Public Sub subLimpaRegistrosControleFornecedorPregao(ByVal parCdFornecedor As Integer)
        Try
            If supCreateRecordset("DELETE FROM PREGAO_ELETRONICO_CONTROLE_FORNECEDOR " _
                                   & " WHERE CD_FORNECEDOR = " & parCdFornecedor, 0, glbDataBaseODBC, modXLIB.glbDataBaseODBCLC, TipoRecordset.dbrsOpenDynaset, glbPlataforma) Then
                Exit Sub
            End If

            If supCreateRecordset("DELETE FROM PREGAO_ELETRONICO_CONTROLE_FORNECEDOR_USUARIO " _
                                   & " WHERE CD_FORNECEDOR = " & parCdFornecedor, 0, glbDataBaseODBC, modXLIB.glbDataBaseODBCLC, TipoRecordset.dbrsOpenDynaset, glbPlataforma) Then
                Exit Sub
            End If

            If supCreateRecordset("DELETE FROM PREGAO_ELETRONICO_CONTROLE_FORNECEDOR_CATPRODUTO" _
                                   & " WHERE CD_FORNECEDOR = " & parCdFornecedor, 0, glbDataBaseODBC, modXLIB.glbDataBaseODBCLC, TipoRecordset.dbrsOpenDynaset, glbPlataforma) Then
                Exit Sub
            End If


            If supCreateRecordset("DELETE FROM PREGAO_ELETRONICO_CONTROLE_FORNECEDOR_CATEGORIA" _
                                       & " WHERE CD_FORNECEDOR = " & parCdFornecedor, 0, glbDataBaseODBC, modXLIB.glbDataBaseODBCLC, TipoRecordset.dbrsOpenDynaset, glbPlataforma) Then
                Exit Sub
            End If

            If supCreateRecordset("DELETE FROM PREGAO_ELETRONICO_CONTROLE_FORNECEDOR_UNMEDIDA" _
                                       & " WHERE CD_FORNECEDOR = " & parCdFornecedor, 0, glbDataBaseODBC, modXLIB.glbDataBaseODBCLC, TipoRecordset.dbrsOpenDynaset, glbPlataforma) Then
                Exit Sub
            End If

            If supCreateRecordset("DELETE FROM PREGAO_ELETRONICO_CONTROLE_FORNECEDOR_PRODUTO" _
                                     & " WHERE CD_FORNECEDOR = " & parCdFornecedor, 0, glbDataBaseODBC, modXLIB.glbDataBaseODBCLC, TipoRecordset.dbrsOpenDynaset, glbPlataforma) Then
                Exit Sub
            End If

            If supCreateRecordset("DELETE FROM PREGAO_ELETRONICO_CONTROLE_FORNECEDOR_PRODUTO_DET" _
                                    & " WHERE CD_FORNECEDOR = " & parCdFornecedor, 0, glbDataBaseODBC, modXLIB.glbDataBaseODBCLC, TipoRecordset.dbrsOpenDynaset, glbPlataforma) Then
                Exit Sub
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbExclamation)
        End Try
    End Sub

#End Region

End Class
