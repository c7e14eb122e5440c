' Saves a multi-year plan (PPA) organ/unit/department record from the form inside one database
' transaction. It first loads any active row for the same plan, version, organ, unit and
' department. If none exists it inserts four yearly rows starting at the plan's start year;
' otherwise it updates that row. When an update changes the managing unit (cdUnidadeGestora), it
' calls funAlteraUGMovimento and copies the new value into three dependent tables. Any failure
' after the error handler is armed rolls back, reports the error and clears the form.
Imports CP.Geral
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Dominio.Core
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VisualBasic6_Support

Partial Public Class frmPPAOrgaoUnidade
    Inherits SUForm

#Region "DAORecordSets"

#End Region

    ''' <summary>
    ''' Runs when the button bar raises Grava. The permission and required-field checks come before
    ''' the error handler and transaction, so failing them just leaves the form untouched.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        'grava os dados
        Dim intIndex As Short
        ' Set only on the update path, when the stored managing unit differs from the one typed.
        ' It alone triggers propagation to the dependent tables.
        Dim flgTrataExcUnimovimento As Boolean
        ' Start year of the plan. It stays 0 when the PPA row is missing, so the inserted years
        ' would then be 0 to 3.
        Dim dtInicioPPA As Short

        'Verifica se permite gravar
        If Not supPermiteGravacao(Me) Then Exit Sub
        'Verifica se campos obrigatorios estao preenchidos
        If Not supCampoPreenchido(mskDsOrgao) Then Exit Sub


        ' From here on, runtime errors and failed calls jump to TratarErro, which rolls back and
        ' clears the form.
        On Error GoTo TratarErro

        'verifica se tem autorizacao para o botao clicado
        If Not supVerificaAutorizacao(sbbButtonBar.Menu(), sbbButtonBar.ActiveButton.Name) Then Exit Sub

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        'Inicio Transacao
        sugBeginTrans()

        'Verifica se ha usuario usando o aplicativo
        SugBloqueiaAcessoMultiUsuario()

        flgTrataExcUnimovimento = False

        ' Rows marked 'E' in idOperacao are ignored, so such a row does not block a new insert.
        ' The result decides between insert and update.
        glbSQL = "SELECT * FROM PPAOrgaoUnidade "
        glbSQL = glbSQL & " WHERE cdChavePrimaria = " & glbDadosPPA.cdPPA
        glbSQL = glbSQL & " AND nrVersao = " & Val(mskNrVersao.Text)
        glbSQL = glbSQL & " AND cdOrgao = " & Val(mskcdOrgao.Text)
        glbSQL = glbSQL & " AND cdUnidade = " & Val(mskcdUnidade.Text)
        glbSQL = glbSQL & " AND cdDepartamento = " & Val(mskcdDepartamento.Text)
        glbSQL = glbSQL & " AND idOperacao <> 'E'"

        ' The result stays open in snfOrgaoUnidade until it is closed after the insert or update.
        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.CURSORSENSITIVE, glbPlataforma, snfOrgaoUnidade) Then
            GoTo TratarErro
        End If

        glbSQL = "SELECT dtInicioPPA FROM PPA WHERE cdChavePrimaria = " & glbDadosPPA.cdPPA
        ' Without a target recordset argument, the result is read back through glbSnapShot below.
        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.CURSORSENSITIVE, glbPlataforma) Then
            GoTo TratarErro
        End If

        If Not glbSnapShot.EOF Then
            dtInicioPPA = glbSnapShot("dtInicioPPA").Value
        End If

        ' Closed right away because glbSnapShot is shared and reused by later calls.
        glbSnapShot.Close()

        intIndex = 0

        'tratamento do campo tipo de unidade administrativa para o TCE: se estiver vazio deve gravar 0 (zero) - Ts 9116
        Dim intTipoUnidadeAdm As Short = If(mskcdTipoUnidadeAdm.Text = vbNullString, 0, mskcdTipoUnidadeAdm.Text)

        ' No active row means a new record, so one row is inserted for each of the plan's four
        ' years.
        If snfOrgaoUnidade.EOF Then 'inclui registros.
            'loop para inserir os quatro principais exercícios
            While intIndex <> 4

                ' Incremented before the row is built, so the four passes use intIndex 1, 2, 3 and
                ' 4.
                intIndex += 1
                'Inclusao do Orgao
                glbSQL = "INSERT INTO PPAOrgaoUnidade ("
                glbSQL = glbSQL & "  cdChavePrimaria "
                glbSQL = glbSQL & ", cdOrgao "
                glbSQL = glbSQL & ", cdUnidade "
                glbSQL = glbSQL & ", cdDepartamento "
                glbSQL = glbSQL & ", dsOrgaoUnidade "
                glbSQL = glbSQL & ", dsCampoAtuacao "
                glbSQL = glbSQL & ", dsLegislacao "
                glbSQL = glbSQL & ", cdUnidadeGestora "
                glbSQL = glbSQL & ", dtExercicio "
                glbSQL = glbSQL & ", nrVersao "
                glbSQL = glbSQL & ", idOperacao "
                glbSQL = glbSQL & ", nrFundamentoLegal "
                glbSQL = glbSQL & ", idFundamentoLegal "
                glbSQL = glbSQL & ", nrCNPJ "
                glbSQL = glbSQL & ", idUnidOrcam "
                ' This condition must match the one in the VALUES part, or the column and value
                ' counts differ.
                If mskEntidadeExecutoraTCE.Visible = True Then
                    glbSQL = glbSQL & ", cdTCE "
                End If
                glbSQL = glbSQL & ", cdTipoUnidadeAdm_TC "
                glbSQL = glbSQL & ", idStatusPPA "
                glbSQL = glbSQL & " ) VALUES ( "
                glbSQL = glbSQL & glbDadosPPA.cdPPA
                glbSQL = glbSQL & ", " & Val(mskcdOrgao.Text)
                glbSQL = glbSQL & ", " & Val(mskcdUnidade.Text)
                glbSQL = glbSQL & ", " & Val(mskcdDepartamento.Text)
                glbSQL = glbSQL & ", """ & supDuplicaAspas(mskDsOrgao.Text) & """"
                glbSQL = glbSQL & ", """ & supDuplicaAspas(mskDsCampoAtuacao.Text) & """"
                glbSQL = glbSQL & ", """ & supDuplicaAspas(mskDsLegislacao.Text) & """"
                glbSQL = glbSQL & ", " & Val(mskcdUnidadeGestora.Text)
                ' Each pass offsets the start year by intIndex - 1. A start year Y yields rows for
                ' Y, Y+1, Y+2 and Y+3.
                Select Case intIndex
                    Case 1
                        glbSQL = glbSQL & ", " & dtInicioPPA
                    Case 2
                        glbSQL = glbSQL & ", " & dtInicioPPA + 1
                    Case 3
                        glbSQL = glbSQL & ", " & dtInicioPPA + 2
                    Case 4
                        glbSQL = glbSQL & ", " & dtInicioPPA + 3

                End Select

                glbSQL = glbSQL & ", " & Val(mskNrVersao.Text)
                ' New rows get fixed defaults: idOperacao 'O', nrFundamentoLegal '0' and
                ' idFundamentoLegal 0.
                glbSQL = glbSQL & ", 'O'"
                glbSQL = glbSQL & ", '0'"
                glbSQL = glbSQL & ", 0"
                glbSQL = glbSQL & ", """ & supDuplicaAspas(mskCNPJ.Text) & """"
                ' Stores the combo's position rather than its text. With nothing selected, VB's
                ' ListIndex is -1.
                glbSQL = glbSQL & ", " & cbotpUnidOrcam.ListIndex
                If mskEntidadeExecutoraTCE.Visible = True Then
                    ' An empty TCE entity field is written as 0.
                    glbSQL = glbSQL & ", " & Str6(Str6(If(mskEntidadeExecutoraTCE.Text = vbNullString, 0, mskEntidadeExecutoraTCE.Text)))
                End If
                glbSQL = glbSQL & ", " & intTipoUnidadeAdm
                ' Every new row starts with idStatusPPA 0.
                glbSQL = glbSQL & ", 0"
                glbSQL = glbSQL & ")"

                ' Only the prefix of the audit text; the organ, unit and department are appended
                ' after the save.
                glbServico = "Inclusão: "

                ' The CURSOROLAP calls here run INSERT or UPDATE statements; nothing is read from
                ' them.
                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.CURSOROLAP, glbPlataforma) Then
                    GoTo TratarErro
                End If
            End While

        Else 'Altera o registro do Orgao.
            ' Compares the saved managing unit with the typed one. Only a real change sets the
            ' flag.
            If snfOrgaoUnidade("cdUnidadeGestora").Value <> Val(mskcdUnidadeGestora.Text) Then
                flgTrataExcUnimovimento = True
            End If

            'Alteracao do Orgao
            glbSQL = "UPDATE PPAOrgaoUnidade SET "
            glbSQL = glbSQL & " dsOrgaoUnidade = """ & supDuplicaAspas(mskDsOrgao.Text) & """"
            glbSQL = glbSQL & ", dsCampoAtuacao = """ & supDuplicaAspas(mskDsCampoAtuacao.Text) & """"
            glbSQL = glbSQL & ", dsLegislacao = """ & supDuplicaAspas(mskDsLegislacao.Text) & """"
            glbSQL = glbSQL & ", cdUnidadeGestora = """ & supDuplicaAspas(mskcdUnidadeGestora.Text) & """"
            glbSQL = glbSQL & ", nrCNPJ = """ & supDuplicaAspas(mskCNPJ.Text) & """"
            glbSQL = glbSQL & ", idUnidOrcam =" & cbotpUnidOrcam.ListIndex
            ' Only one TCE-related column is updated. The TCE entity code wins when its field is
            ' visible; otherwise cdTipoUnidadeAdm_TC is updated, and only when its field is
            ' visible.
            If mskEntidadeExecutoraTCE.Visible = True Then
                glbSQL = glbSQL & ", cdTCE = """ & supDuplicaAspas(mskEntidadeExecutoraTCE.Text) & """"
            Else
                If mskcdTipoUnidadeAdm.Visible = True Then
                    glbSQL = glbSQL & ", cdTipoUnidadeAdm_TC =" & Val(mskcdTipoUnidadeAdm.Text)
                End If
            End If
            glbSQL = glbSQL & " WHERE cdChavePrimaria = " & glbDadosPPA.cdPPA
            glbSQL = glbSQL & " AND nrVersao = " & Val(mskNrVersao.Text)
            glbSQL = glbSQL & " AND cdOrgao = " & Val(mskcdOrgao.Text)
            glbSQL = glbSQL & " AND cdUnidade = " & Val(mskcdUnidade.Text)
            glbSQL = glbSQL & " AND cdDepartamento = " & Val(mskcdDepartamento.Text)

            glbServico = "Alteração: "

            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.CURSOROLAP, glbPlataforma) Then
                GoTo TratarErro
            End If
        End If

        ' Closed before the follow-up work so the earlier query no longer holds the recordset.
        snfOrgaoUnidade.Close()

        If flgTrataExcUnimovimento = True Then
            ' funAlteraUGMovimento runs first. If it fails, the whole save, including the insert
            ' or update above, is rolled back.
            If Not funAlteraUGMovimento() Then
                GoTo TratarErro
            Else

                'Existem outros orcamentos que já possuem movimento, ou seja, valores que devem ser atualizados com a nova UG.

                glbSQL = " Update PPADefinicaoProjAtividade "
                ' Each of the three tables is updated with the same key as the organ/unit row, so
                ' all rows of this unit move to the new managing unit.
                glbSQL = glbSQL & " Set cdUnidadeGestora = " & Val(mskcdUnidadeGestora.Text)
                glbSQL = glbSQL & " WHERE cdChavePrimaria = " & glbDadosPPA.cdPPA
                glbSQL = glbSQL & " AND nrVersao = " & Val(mskNrVersao.Text)
                glbSQL = glbSQL & " AND cdOrgao = " & Val(mskcdOrgao.Text)
                glbSQL = glbSQL & " AND cdUnidade = " & Val(mskcdUnidade.Text)
                glbSQL = glbSQL & " AND cdDepartamento = " & Val(mskcdDepartamento.Text)
                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.CURSOROLAP, glbPlataforma) Then
                    GoTo TratarErro
                End If

                glbSQL = " Update PPADefinicaoProjAtividadeItens "
                glbSQL = glbSQL & " Set cdUnidadeGestora = " & Val(mskcdUnidadeGestora.Text)
                glbSQL = glbSQL & " WHERE cdChavePrimaria = " & glbDadosPPA.cdPPA
                glbSQL = glbSQL & " AND nrVersao = " & Val(mskNrVersao.Text)
                glbSQL = glbSQL & " AND cdOrgao = " & Val(mskcdOrgao.Text)
                glbSQL = glbSQL & " AND cdUnidade = " & Val(mskcdUnidade.Text)
                glbSQL = glbSQL & " AND cdDepartamento = " & Val(mskcdDepartamento.Text)
                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.CURSOROLAP, glbPlataforma) Then
                    GoTo TratarErro
                End If

                glbSQL = " Update PPAValor "
                glbSQL = glbSQL & " Set cdUnidadeGestora = " & Val(mskcdUnidadeGestora.Text)
                glbSQL = glbSQL & " WHERE cdChavePrimaria = " & glbDadosPPA.cdPPA
                glbSQL = glbSQL & " AND nrVersao = " & Val(mskNrVersao.Text)
                glbSQL = glbSQL & " AND cdOrgao = " & Val(mskcdOrgao.Text)
                glbSQL = glbSQL & " AND cdUnidade = " & Val(mskcdUnidade.Text)
                glbSQL = glbSQL & " AND cdDepartamento = " & Val(mskcdDepartamento.Text)
                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.CURSOROLAP, glbPlataforma) Then
                    GoTo TratarErro
                End If

            End If

        End If

        ' Only versions above 1 with a nonzero TCE entity code also call funAtualizaEntidadeTCE.
        Select Case Val(mskNrVersao.Text)
            Case Is > 1 'Versoes superiores a 1.
                If Val(mskEntidadeExecutoraTCE.Text) <> 0 Then
                    'Inclusao da Entidade Executora do TCE
                    If Not funAtualizaEntidadeTCE() Then
                        GoTo TratarErro
                    End If
                End If

        End Select

        glbFuncao = Me.Caption
        ' Codes are zero-padded to two digits, e.g. organ "5" and unit "3" give "Alteração: Órgão
        ' 05 Unidade 03". The department label comes from the field's own caption.
        glbServico = glbServico & "Órgão " & Format6(mskcdOrgao.Text, "00")
        glbServico = glbServico & " Unidade " & Format6(mskcdUnidade.Text, "00")
        glbServico = glbServico & mskcdDepartamento.Caption & Format6(mskcdDepartamento.Text, "00")

        ' Commit happens only after every statement and helper call has succeeded.
        sugCommitTrans()

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' The form is cleared after a successful save, ready for the next record.
        supLimpaForm(Me)

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

' Every failure path ends here: restore the cursor, roll back the transaction, show the system
' messages and clear the form.
TratarErro:

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        sugRollback()
        sugTrataMensagensSistema()
        supLimpaForm(Me)

    End Sub

End Class
