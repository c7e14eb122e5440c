' Runs a screen that retires one location code in favour of a destination location. Loading a
' location, by typing, lookup or the first/previous/next/last buttons, goes through Leitura or the
' navigation handlers and then VericaFuncionarioLocal. That last step shows exactly one of two
' options: move the employees, or deactivate the location. On save, sbbButtonBar_Grava checks in
' this order: closed competence, option chosen, organograma linkage, confirmation, authorization.
' It then creates the work table named in glfTabela, runs the updates inside
' supBeginTrans/supCommitTrans, and always ends at Saida, which clears the form and drops that
' table. Lookups talk to supConsultaTabela through the shared glb* globals, setting them before
' the call and reading glbItemSelect after it.
Imports System.Text
Imports SULibrary
Imports SUControls
Imports VBLibrary

Public Class clrManutencaoLocal : Inherits SUControlador
    ''' <summary>
    ''' Name of the work table made by CriaTabelaTempCria and dropped by DestroiTabelaTemp. It stays
    ''' empty until a save reaches table creation.
    ''' </summary>
    Private glfTabela As String = ""
    Public WithEvents mskcdLocal As ISUMask
    Public WithEvents mskcdLocalDestino As ISUMask
    Public WithEvents chkAlteraFuncionario As ISUCheckBox
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents chkDesativar As ISUCheckBox
    Public WithEvents CmdBotaoConsultaEspecifica As ISUCommandButton
    Public WithEvents lblnmLocalDestino As ISULabel
    Public WithEvents chkHistoricosFuncionario As ISUCheckBox
    Public WithEvents cmdLocalAnterior As ISUCommandButton
    Public WithEvents lblnmLocal As ISULabel
    Public WithEvents cmdPrimeiroLocal As ISUCommandButton
    Public WithEvents cmdProximoLocal As ISUCommandButton
    Public WithEvents cmdUltimoLocal As ISUCommandButton
    Public WithEvents lblFuncionarios As ISULabel
    Public WithEvents optDesativado As ISUOptionButton

    ''' <summary>
    ''' Cria a tabela temporária para a gravação da estrutura
    ''' </summary>
    Public Function CriaTabelaTempCria() As Boolean
        ' Copies the Funcionario rows of the source location into a new table and returns False
        ' only when that statement cannot be run.
        Dim fiRetorno As Boolean = True

        ' The Timer value is formatted as six digits, so 3725.4 gives "003725" and the table is
        ' named Work003725. Two saves within the same second produce the same name.
        glfTabela = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
        If Not supCreateRecordset(String.Format("Select * into {0} from Funcionario where CdLocal = {1}", glfTabela, Val(mskcdLocal.Text)), 0,
                 glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsUpdatableSnapshot, glbPlataforma) Then
            fiRetorno = False
        End If
        CriaTabelaTempCria = fiRetorno
    End Function
    ''' <summary>
    ''' Returns True when the pair of locations may be changed for the given organograma. It reads
    ''' the lotação rows of the source and destination in that organograma, then refuses the
    ''' organograma used as the default accounting integration one.
    ''' </summary>
    Public Function funPossuiLocalOrganograma(cdOrganograma As Int16) As Boolean
        Dim rsLocalOrganograma, rsICTipo As DAORecordset
        Dim sql As New StringBuilder
        Dim inRetorno As Boolean = False
        Dim cdOrganogramaC As Int16

        ' Both codes are read with a LEFT JOIN to Local. When the source and destination are both
        ' linked to the organograma, the query returns two rows.
        sql.Append("SELECT LOT.cdLocal, LOC.cdLocalDestino FROM LOTACAO LOT")
        sql.Append(" LEFT JOIN LOCAL LOC ON LOC.cdLocal = LOT.cdLocal")
        sql.Append(String.Format(" Where (LOT.cdlocal = {0} Or LOT.cdlocal = {1})", Val(mskcdLocal.Text), Val(mskcdLocalDestino.Text)))
        sql.Append(String.Format(" AND (LOT.cdOrganograma = {0})", Val(cdOrganograma)))
        sql.Append(" ORDER BY LOT.cdLocal ")
        ' The sort direction is chosen so the source row always comes first. For source 12 and
        ' destination 5, DESC returns 12 then 5. For source 5 and destination 12, the plain
        ' ascending order already puts 5 first.
        If Val(mskcdLocal.Text) > Val(mskcdLocalDestino.Text) Then
            sql.Append(" DESC ")
        End If

        If Not supCreateRecordset(sql.ToString, 0,
                 glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsOpenForwardOnly, glbPlataforma, rsLocalOrganograma) Then Return False
        ' No lotação row for either code counts as allowed. Otherwise the result starts True only
        ' when the first row is the source.
        If rsLocalOrganograma.EOF Then
            inRetorno = True
        Else
            If rsLocalOrganograma("cdlocal").Value = mskcdLocal.Text Then
                inRetorno = True
            End If
            ' The second row must be the destination. With source 12 linked and destination 5 not
            ' linked, only one row exists, so there is no move. That row's 12 differs from 5, and
            ' the result becomes False.
            If Val(mskcdLocalDestino.Text) > 0 Then
                If rsLocalOrganograma.RecordCount > 1 Then rsLocalOrganograma.MoveNext()

                If rsLocalOrganograma("cdlocal").Value <> Val(mskcdLocalDestino.Text) Then
                    inRetorno = False
                End If
            End If
        End If
        rsLocalOrganograma.Close()

        'Caso o organograma para integração contábil seja -1 não será permitido a alteração
        sql.Clear()
        ' Looks up the accounting integration type with inIntegracaoPadrao = -1 and
        ' cdTipoIntegracao = 1. If there is none, cdOrganogramaC stays 0 and this check is
        ' skipped.
        sql.Append("Select * from ICTipo")
        sql.Append(" where inIntegracaoPadrao = -1")
        sql.Append(" and cdTipoIntegracao = 1")
        If Not supCreateRecordset(sql.ToString, 0,
            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsOpenForwardOnly, glbPlataforma, rsICTipo) Then Return False

        If Not rsICTipo.EOF Then
            cdOrganogramaC = rsICTipo("cdOrganogramaContabil").Value
        End If
        rsICTipo.Close()

        'Se o organograma contábil for maior que 0 e inIntegraçãoPadrão para contabilidade for 1(gerar apenas para um organograma) não deverá ser possível a alteração do mesmo.
        If cdOrganogramaC > 0 Then
            ' This rule overrides the lotação result. An organograma equal to the accounting one
            ' is always refused, even when both locations are linked.
            If Val(cdOrganograma) = cdOrganogramaC Then
                inRetorno = False
            End If
        End If
        funPossuiLocalOrganograma = inRetorno
    End Function

    ''' <summary>
    ''' Enables saving once the employee-change checkbox passes field validation.
    ''' </summary>
    Public Sub chkAlteraFuncionario_Leave()
        Try
            If (Not supValidaCampo(chkAlteraFuncionario)) Then Exit Sub
            sbbButtonBar.Buttons.Item("Grava").Enabled = True
        Catch excError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkDesativar_Click()
        Try
            ' Stores any truthy value as exactly 1, because sbbButtonBar_Grava compares the
            ' checkbox against 1. A disabled checkbox is left untouched.
            If (chkDesativar.Enabled And chkDesativar.Value) Then chkDesativar.Value = 1
        Catch excError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Enables saving once the deactivate checkbox passes field validation.
    ''' </summary>
    Public Sub chkDesativar_Leave()
        Try
            If (Not supValidaCampo(chkDesativar)) Then Exit Sub
            sbbButtonBar.Buttons.Item("Grava").Enabled = True
        Catch excError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the generic lookup over locations that already have a destination, meaning deactivated
    ''' ones. It then loads the chosen code.
    ''' </summary>
    Public Sub CmdBotaoConsultaEspecifica_Click()
        Try
            VB6Methods.DoEvents6()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            glbNomeDatabase = ""
            ' The glb* values set here are the whole contract with supConsultaTabela: the
            ' connection, title, table, space-separated fields, column headers and widths, the
            ' field to return, and the SQL.
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Locais Desativados"
            glbNomeTabela = "Local"
            glbCampo = "Local" & ".cdLocal" & " " & _
                             "dsLocal" & " " & _
                             "cdLocalDestino"

            glbNomeColunas = "[Local]" & " " & _
                                   "[Descrição]" & " " & _
                                   "[Local Destino]"

            glbTamanhoColunas = "6" & " " & _
                                     "40" & " " & _
                                     "15"
            glbRetorno = "cdLocal"

            glbSQL = "SELECT Local.cdLocal, dsLocal, cdLocalDestino FROM Local"
            glbSQL = glbSQL & " where Local.cdLocalDestino" & " > 0"
            glbSQL = glbSQL & " order by dsLocal"

            Call supConsultaTabela("", Nothing)
            VB6Methods.DoEvents6()

            ' glbItemSelect holds the chosen cdLocal, or "" when nothing was picked. If nothing
            ' was picked and a location is already loaded, the code mask is disabled. Control then
            ' falls through and reloads the current code through Leitura.
            If glbItemSelect <> "" Then
                mskcdLocal.Text = glbItemSelect
            Else
                If mskcdLocal.Enabled Then
                    supVoltaCampo(mskcdLocal)
                    Exit Sub
                End If
            End If

            If mskcdLocal.Text = "" Then
                supVoltaCampo(mskcdLocal)
            Else
                Call Leitura()
            End If

        Catch excError As Exception
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Lookup over every location for the source code. Cancelling always returns focus to the mask
    ''' without reloading.
    ''' </summary>
    Public Sub mskcdLocal_ButtonClick()
        Try
            VB6Methods.DoEvents6()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Locais Ativos"
            glbNomeTabela = "Local"
            glbCampo = "Local" & ".cdLocal" & " @" & _
                            "dsLocal" & " " & _
                            "cdLocalContabil"

            glbNomeColunas = "[Local]" & " " & _
                                   "[Descrição]" & " " & _
                                   "[Local Contábil]"

            glbTamanhoColunas = "6" & " " & _
                                     "40" & " " & _
                                     "15"
            glbRetorno = "cdLocal"

            glbSQL = "SELECT Local.cdLocal, dsLocal, cdLocalContabil FROM Local"
            glbSQL = glbSQL & " order by dsLocal"

            Call supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskcdLocal.Text = glbItemSelect
            Else
                supVoltaCampo(mskcdLocal)
                Exit Sub
            End If

            If mskcdLocal.Text = "" Then
                supVoltaCampo(mskcdLocal)
            Else
                Call Leitura()
            End If

        Catch excError As Exception
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Lookup for the destination code, limited to locations whose cdLocalDestino is 0. Only the
    ''' destination name label is refreshed; the loaded source is not reloaded.
    ''' </summary>
    Public Sub mskcdLocalDestino_ButtonClick()
        Try
            VB6Methods.DoEvents6()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Locais Ativos"
            glbNomeTabela = "Local"
            glbCampo = "Local" & ".cdLocal" & " @" & _
                            "dsLocal" & " " & _
                            "cdLocalContabil"

            glbNomeColunas = "[Local]" & " " & _
                                   "[Descrição]" & " " & _
                                   "[Local Contábil]"

            glbTamanhoColunas = "6" & " " & _
                                     "40" & " " & _
                                     "15"
            glbRetorno = "cdLocal"

            glbSQL = "SELECT Local.cdLocal, dsLocal, cdLocalContabil FROM Local"
            glbSQL = glbSQL & " where cdLocalDestino = 0"
            glbSQL = glbSQL & " order by dsLocal"

            Call supConsultaTabela("", Nothing)
            VB6Methods.DoEvents6()

            If glbItemSelect <> "" Then
                mskcdLocalDestino.Text = glbItemSelect
            Else
                supVoltaCampo(mskcdLocalDestino)
                Exit Sub
            End If

            If mskcdLocalDestino.Text = "" Then
                supVoltaCampo(mskcdLocalDestino)
            Else
                lblnmLocalDestino.Caption = ProcuraLocal(mskcdLocalDestino.Text)
            End If
        Catch excError As Exception
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Saves the change chosen for the loaded source location. All checks that can refuse the save
    ''' run before the work table is created and the transaction begins. After a successful start,
    ''' both the normal and the rollback endings reach Saida.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim rsnmOrganograma, rsLocais, rsICLocalContabil, rsHistLotacao As DAORecordset
        Dim fiVincularTodosOrganogramas As Boolean
        Dim sql As New StringBuilder
        Dim inLocalDestinoDesativado As Boolean
        Dim clsObjHistorico As clsHistorico
        Dim OrigemCampo As String = ""

        ' The second date is one month after glbDtRef minus one day. For a reference on the first
        ' of a month, that is the last day of the same month. The closed-calculation test runs
        ' only when VerificaDataMovimentoFolha accepts that range.
        If VerificaDataMovimentoFolha(glbDtRef, VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef))) Then
            'Caso o cálculo do mês esteja fechado não permitirá a alteração desta rotina. 
            If VerificaCalculoFechado(True, 9) Then
                supSMsgBox("Não é permitido gravar, pois o Cálculo Total da competência já está fechado.", vbExclamation)
                supVoltaCampo(mskcdLocalDestino)
                Exit Sub
            End If
        End If

        inLocalDestinoDesativado = False
        ' These checks apply only while a location is loaded, because VericaFuncionarioLocal makes
        ' one of the two checkboxes visible and Limpa_Form hides both.
        If chkAlteraFuncionario.Visible Or chkDesativar.Visible Then
            If chkAlteraFuncionario.Value = 1 Then
                inLocalDestinoDesativado = True
            ElseIf chkDesativar.Value = 1 Then
                inLocalDestinoDesativado = True
            End If

            If Val(mskcdLocalDestino.Text) = 0 Then
                supSMsgBox("Local destino deve ser maior que zero.", vbExclamation)
                supVoltaCampo(mskcdLocalDestino)
                Exit Sub
            End If

            If Not inLocalDestinoDesativado Then
                supSMsgBox("Falta informar a opção de atualização.", vbInformation)
                ' A single-line If with an Else If, so focus goes to whichever checkbox is
                ' visible, preferring the employee one.
                If chkAlteraFuncionario.Visible Then supVoltaCampo(chkAlteraFuncionario) Else If chkDesativar.Visible Then supVoltaCampo(chkDesativar)
                Exit Sub
            End If
        End If


        If Not supPermiteGravacao(Form, False, True) Then Exit Sub

        ' A destination typed as "0" is not checked for being filled. Any other text must pass
        ' supCampoPreenchido.
        If mskcdLocalDestino.Text <> "0" Then
            If Not supCampoPreenchido(mskcdLocalDestino) Then Exit Sub
        End If

        ' At least one organograma marked inVincularTodosLocais must accept the pair. If no
        ' organograma carries that mark, the flag stays False and the save is refused.
        fiVincularTodosOrganogramas = False
        sql.Append("SELECT * FROM Organograma Where inVincularTodosLocais = -1 ")
        If Not supCreateRecordset(sql.ToString, 0,
            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsOpenForwardOnly, glbPlataforma, rsnmOrganograma) Then Exit Sub

        While Not rsnmOrganograma.EOF
            If funPossuiLocalOrganograma(rsnmOrganograma("cdOrganograma").Value) Then
                fiVincularTodosOrganogramas = True
                Exit While
            End If

            rsnmOrganograma.MoveNext()
        End While
        rsnmOrganograma.Close()

        If Not fiVincularTodosOrganogramas Then
            supSMsgBox("O local de origem ou local de destino deverá estar vinculado aos organogramas marcados.", vbExclamation)
            Exit Sub
        End If
        sql.Clear()
        ' Looks for any location already pointing to the source as its destination. The message is
        ' only informative; those locations are redirected later at the UPDATE on Local.
        sql.Append(String.Format("SELECT TOP 1 * FROM Local WHERE CdLocalDestino = {0}", Val(mskcdLocal.Text)))
        If Not supCreateRecordset(sql.ToString, 0,
            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsOpenForwardOnly, glbPlataforma, rsLocais) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Not rsLocais.EOF Then
            If chkDesativar.Value = 1 Then
                supSMsgBox("O local de origem que será desativado já está informado como local de destino de outros locais desativados." & vbCr & _
                        "Os locais desativados que tem o local de destino com o local de origem informado, terão o local de destino atualizado.", vbInformation)
            End If
        End If
        rsLocais.Close()

        ' This is the last point where the user can stop without any database change. From here
        ' on, runtime errors go to TrataErro instead of ending the Sub.
        If supFMsgBox("O retorno da  situação, só será possível com Backup. Confirma a alteração?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, 0) <> MsgBoxResult.Yes Then Exit Sub
        On Error GoTo TrataErro

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub
        ' The work table is created before supBeginTrans, so it is not part of the transaction.
        If Not CriaTabelaTempCria() Then
            supSMsgBox("Erro na criação da tabela temporária no Banco de Dados GPWork!", vbExclamation)
            Exit Sub
        End If
        supBeginTrans()
        clsObjHistorico = New clsHistorico
        ' The checkbox is enabled only for a location that is still active (see
        ' VericaFuncionarioLocal), so an already deactivated location never reruns this block.
        If chkDesativar.Value = 1 And chkDesativar.Enabled Then
            'Atualiza os locais destino dos funcionários padrões.
            If Val(mskcdLocalDestino.Text) > 0 Then
                ' Answering No here skips every update in this block. The save still writes the
                ' log at the end of the block and commits.
                If supFMsgBox("Esta condição Desativa o LOCAL e passa a NÃO permitir Funcionários para ele no registro de contrato. Confirma?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, 0) = MsgBoxResult.Yes Then
                    'Atualiza os locais destino dos funcionários padrões.
                    sql.Clear()
                    ' Default employee records are moved from the source to the destination in
                    ' both cdLocal and cdLocalCCheque before the location itself is changed.
                    sql.Append(String.Format("Update FuncionarioPadrao set cdLocal = {0}", Val(mskcdLocalDestino.Text)))
                    sql.Append(String.Format(" where cdLocal = {0}", Val(mskcdLocal.Text)))
                    If Not supCreateRecordset(sql.ToString, 0,
                            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsUpdatableSnapshot, glbPlataforma) Then
                        supRollback() : GoTo Saida
                    End If

                    sql.Clear()
                    sql.Append(String.Format("Update FuncionarioPadrao set cdLocalCCheque = {0}", Val(mskcdLocalDestino.Text)))
                    sql.Append(String.Format(" where cdLocalCCheque = {0}", Val(mskcdLocal.Text)))
                    If Not supCreateRecordset(sql.ToString, 0,
                            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsUpdatableSnapshot, glbPlataforma) Then
                        supRollback() : GoTo Saida
                    End If

                    'Excluindo os locais contábeis 
                    sql.Clear()
                    ' Reads the accounting-location rows of the source so each one can be moved
                    ' individually by its full key: month, year, accounting location, reference
                    ' and location.
                    sql.Append("SELECT ICLocalContabil.* FROM ICLocalContabil")
                    sql.Append(" LEFT JOIN ICTIPo ON (")
                    sql.Append(" ICLocalContabil.nrMesExercicio = ICTipo.nrMesExercicio and")
                    sql.Append(" ICLocalContabil.nrAnoExercicio  = ICTipo.nrAnoExercicio )")
                    sql.Append(" AND ( ICTipo.inSituacao <> 'F' AND ICTipo.inSituacao <> 'E')")
                    sql.Append(String.Format(" WHERE cdLocal = {0}", Val(mskcdLocal.Text)))
                    If Not supCreateRecordset(sql.ToString, 0,
                        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsOpenForwardOnly, glbPlataforma, rsICLocalContabil) Then Exit Sub
                    While Not rsICLocalContabil.EOF

                        sql.Clear()
                        sql.Append("UPDATE ICLocalContabil SET ")
                        sql.Append(String.Format(" cdlocal = {0}", Val(mskcdLocalDestino.Text)))
                        sql.Append(String.Format(" Where nrMesExercicio = {0}", rsICLocalContabil("nrMesExercicio").Value))
                        sql.Append(String.Format(" AND nranoExercicio = {0}", rsICLocalContabil("nranoExercicio").Value))
                        sql.Append(String.Format(" AND cdLocalContabil = {0}", rsICLocalContabil("cdLocalContabil").Value))
                        sql.Append(String.Format(" AND cdReferencia = {0}", rsICLocalContabil("cdReferencia").Value))
                        sql.Append(String.Format(" AND cdLocal = {0}", Val(mskcdLocal.Text)))
                        ' The UPDATE is tried first with option 128. When it cannot be done, the
                        ' same row is deleted instead. Either way the row stops belonging to the
                        ' source, and only a failed delete rolls back.
                        If Not supCreateRecordset(sql.ToString, 128,
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsUpdatableSnapshot, glbPlataforma) Then
                            sql.Clear()
                            sql.Append("DELETE ICLocalContabil ")
                            sql.Append(String.Format(" Where nrMesExercicio = {0}", rsICLocalContabil("nrMesExercicio").Value))
                            sql.Append(String.Format(" AND nranoExercicio = {0}", rsICLocalContabil("nranoExercicio").Value))
                            sql.Append(String.Format(" AND cdLocalContabil = {0}", rsICLocalContabil("cdLocalContabil").Value))
                            sql.Append(String.Format(" AND cdReferencia = {0}", rsICLocalContabil("cdReferencia").Value))
                            sql.Append(String.Format(" AND cdLocal = {0}", Val(mskcdLocal.Text)))
                            If Not supCreateRecordset(sql.ToString, 0,
                                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsUpdatableSnapshot, glbPlataforma) Then
                                supRollback() : GoTo Saida
                            End If
                        End If
                        rsICLocalContabil.MoveNext()
                    End While
                    rsICLocalContabil.Close()

                    'Desativar o local substituído de origem, passando o código para o campo cdLocalDestino
                    sql.Clear()
                    ' Deactivation is recorded by storing the destination in cdLocalDestino and
                    ' today's date in dtDesativacaoLocal. The date is written month-first between
                    ' # signs, as a Jet SQL date literal.
                    sql.Append("UPDATE Local SET ")
                    sql.Append(String.Format(" cdLocalDestino = {0}", Val(mskcdLocalDestino.Text)))
                    sql.Append(String.Format(", dtDesativacaoLocal = #{0}#", VB6Methods.Format6(Now, "mm/dd/yyyy", 0, 0)))
                    sql.Append(String.Format(" WHERE CdLocal = {0}", CInt(mskcdLocal.Text)))
                    If Not supCreateRecordset(sql.ToString, 0,
                            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsUpdatableSnapshot, glbPlataforma) Then
                        supRollback() : GoTo Saida
                    End If
                    'Atualiza o campo Local destino p/ os locais Desativados que tem o local a ser desativado como destino
                    sql.Clear()
                    ' Keeps redirection one level deep. If location 7 pointed to 12 and 12 is now
                    ' retired into 20, location 7 is updated to point to 20.
                    sql.Append("UPDATE LOCAL ")
                    sql.Append(String.Format(" SET CDLOCALDESTINO = {0}", Val(mskcdLocalDestino.Text)))
                    sql.Append(String.Format(" WHERE CDLOCALDESTINO = {0}", CInt(mskcdLocal.Text)))
                    If Not supCreateRecordset(sql.ToString, 0,
                            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsUpdatableSnapshot, glbPlataforma) Then
                        supRollback() : GoTo Saida
                    End If


                    supLogAtualizacao(sbbButtonBar.Menu, "ALT Local-cdLocal(Desativado):" & mskcdLocal.Text & " Para " & mskcdLocalDestino.Text)
                End If
                supLogAtualizacao(sbbButtonBar.Menu, "ALT Local-cdLocal:" & mskcdLocal.Text & " Para " & mskcdLocalDestino.Text)

            End If
        End If

        ' For every employee whose cdLocal or cdLocalCCheque is the source, a lotação transfer of
        ' type 'L' dated at glbDtRef is created. This is skipped when one already exists for that
        ' contract.
        If chkAlteraFuncionario.Value = 1 Then
            If supFMsgBox("Esta opção altera o LOCAL de Todos os Funcionários no Registro de Contrato, e permite DESATIVAR o Local Antigo, o qual " & _
                                "desobriga a vinculação deste para os Novos Organogramas. Confirma?", MsgBoxStyle.YesNo, 0) = MsgBoxResult.Yes Then
                'Se caso haver Funcionários Lotados neste Local, considerar este que será o Destino o Novo Local com o Organograma para a transferência.
                'Atualizando as tabelas na mesma competência.
                sql.Clear()
                sql.Append(String.Format("SELECT * FROM Funcionario WHERE cdLocalCCheque = {0} OR CdLocal = {1}", Val(mskcdLocal.Text), Val(mskcdLocal.Text)))
                If Not supCreateRecordset(sql.ToString, 0,
                        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsOpenForwardOnly, glbPlataforma, rsLocais) Then Exit Sub
                While Not rsLocais.EOF
                    sql.Clear()
                    ' The existence check filters cdLocalTransf by the employee's own cdlocal. The
                    ' lookup after creation filters by the source code, so the two match only for
                    ' employees found through CdLocal.
                    sql.Append("Select * from HistoricoLotacao")
                    sql.Append(String.Format(" where cdMatricula = {0}", rsLocais("cdMatricula").Value))
                    sql.Append(String.Format(" and sqContrato = {0}", rsLocais("Sqcontrato").Value))
                    sql.Append(String.Format(" and DtTransferencia = #{0}#", VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0)))
                    sql.Append(" and TpTransferencia = 'L'")
                    sql.Append(String.Format(" and CdMatriculaTransf = {0}", rsLocais("cdMatricula").Value))
                    sql.Append(String.Format(" and SqContratoTransf = {0}", rsLocais("Sqcontrato").Value))
                    sql.Append(" and cdFilialTransf = 0")
                    sql.Append(String.Format(" and cdLocalTransf = {0}", rsLocais("cdlocal").Value))
                    sql.Append(String.Format(" and inTransferencia = ""{0}""", supDuplicaAspas("O")))
                    If Not supCreateRecordset(sql.ToString, 0,
                            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsOpenForwardOnly, glbPlataforma, rsHistLotacao) Then Exit Sub
                    If rsHistLotacao.EOF Then
                        'Gerar 'Lotacao e 'Log' de histórico no período para o Funcionário.
                        clsObjHistorico.DataInicioHistorico = VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
                        clsObjHistorico.matricula = rsLocais("cdMatricula").Value
                        clsObjHistorico.Seq_Contrato = rsLocais("Sqcontrato").Value
                        OrigemCampo = ""
                        ' Builds the pipe-separated input for Servico:
                        ' "L|0|0|0|0|company|branch|source|O|agent". The agent is turned into a
                        ' number with Val.
                        OrigemCampo = OrigemCampo & "L" & "|" & "0" & "|" & "0" & "|" & "0" & "|"
                        OrigemCampo &= "0" & "|" & CStr(glbCdEmpresa) & "|" & rsLocais("cdFilial").Value & "|"
                        OrigemCampo = OrigemCampo & mskcdLocal.Text & "|" & "O" & "|" & Val(rsLocais("cdAgenteNocivo").Value)
                        ' Servico receives the operation prefix "4|1" followed by the fields
                        ' above. A False return leaves the Sub without reaching Saida.
                        If Not clsObjHistorico.Servico("4" & "|" & "1" & "|" & OrigemCampo, Nothing) Then Exit Sub


                        'Salvar o registro de LOG.
                        'Para não carregar o campo novamente, está sendo salvo no registro que está sendo posicionado
                        sql.Clear()
                        sql.Append("Select * from HistoricoLotacao")
                        sql.Append(String.Format(" where cdMatricula = {0}", rsLocais("cdMatricula").Value))
                        sql.Append(String.Format(" and sqContrato = {0}", rsLocais("Sqcontrato").Value))
                        sql.Append(String.Format(" and DtTransferencia = #{0}#", VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0)))
                        sql.Append(" and TpTransferencia = 'L'")
                        sql.Append(String.Format(" and CdMatriculaTransf = {0}", rsLocais("cdMatricula").Value))
                        sql.Append(String.Format(" and SqContratoTransf = {0}", rsLocais("Sqcontrato").Value))
                        sql.Append(" and cdFilialTransf = 0")
                        sql.Append(String.Format(" and cdLocalTransf = {0}", Val(mskcdLocal.Text)))
                        sql.Append(String.Format(" and inTransferencia = ""{0}""", supDuplicaAspas("O")))
                        If Not supCreateRecordset(sql.ToString, 0,
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsOpenForwardOnly, glbPlataforma, rsHistLotacao) Then Exit Sub

                        ' The row just created by Servico is found again and passed to
                        ' GravaHistoricoLotacaoLOG with 5.
                        If Not rsHistLotacao.EOF Then GravaHistoricoLotacaoLOG(rsHistLotacao, 5)
                        clsObjHistorico.matricula = rsLocais("cdMatricula").Value
                        clsObjHistorico.Seq_Contrato = rsLocais("Sqcontrato").Value
                        clsObjHistorico.DataInicioHistorico = VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
                        'Segunda operação - Delete as informações que não serão usadas neste campo(cdlocaldestino|cdLocal|dtalteração) 
                        OrigemCampo = "0" & "|" & mskcdLocalDestino.Text & "|" & mskcdLocalDestino.Text & "|" & Me.Form.Name

                        If Not clsObjHistorico.Servico("21" & "|" & "20" & "|" & OrigemCampo, Nothing) Then
                            clsObjHistorico = Nothing : Exit Sub
                        End If
                        'Quarta operação-Atualizar o log
                        OrigemCampo = "1" & "|" & mskcdLocalDestino.Text & "|" & mskcdLocalDestino.Text & "|" & Me.Form.Name

                        If Not clsObjHistorico.Servico("21" & "|" & "20" & "|" & OrigemCampo, Nothing) Then
                            clsObjHistorico = Nothing : Exit Sub
                        End If
                    End If
                    rsHistLotacao.Close()
                    rsLocais.MoveNext()
                End While
                rsLocais.Close()
            End If
        End If
        ' The final log notes whether the employee option was used. If(...) writes "Funcionários"
        ' when chkAlteraFuncionario is not 0.
        supLogAtualizacao(sbbButtonBar.Menu, "ALT Local-cdLocal(De/Para):" & mskcdLocal.Text & " Para " & mskcdLocalDestino.Text & " Alterou -> " & If(chkAlteraFuncionario.Value <> 0, "Funcionários", " "))
        DeletaFiltroResultadoCod(0, 0, 0)
        DeletaFiltroResultadoCod(0, 0, 4)

        ' The commit is reached only when no rollback jumped to Saida. Saida runs in both cases.
        supCommitTrans()

Saida:
        ' Common exit: clears the form, drops the work table and restores the mouse pointer.
        supLimpaForm(Me.Form)
        DestroiTabelaTemp()
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

TrataErro:
        ' A result of 1 retries the failing statement, 2 clears the form and restores the pointer,
        ' and any other value leaves immediately.
        Select Case supVerificaErro(Err)
            Case 1 : Resume
            Case 2
            Case Else : Exit Sub
        End Select
        supLimpaForm(Me.Form)
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

    ''' <summary>
    ''' Drops the table named in glfTabela. If the drop fails, it rolls back and clears the form.
    ''' </summary>
    Private Sub DestroiTabelaTemp()

        If Not supCreateRecordset(String.Format("Drop Table {0}", glfTabela), 128,
                 glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsUpdatableSnapshot, glbPlataforma) Then
            'ERRO 
            supRollback()
            supLimpaForm(Form)
        End If
    End Sub
    ''' <summary>
    ''' Disables saving, resets every control through Limpa_Form and returns focus to the source
    ''' code.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            Limpa_Form()
            supVoltaCampo(mskcdLocal)
        Catch excError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the location with the highest code below the current one. With an empty code, Val
    ''' gives 0, so normally no row is found and focus returns to the mask.
    ''' </summary>
    Public Sub cmdLocalAnterior_Click()
        Dim rs As DAORecordset
        Try
            ' The button is disabled during the query so repeated clicks cannot start another
            ' load. Finally re-enables it.
            cmdLocalAnterior.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' The options are cleared before the new location is read, so no choice carries over
            ' to a different location.
            chkAlteraFuncionario.Value = 0
            chkDesativar.Value = 0

            If Not supCreateRecordset("SELECT * FROM Local WHERE CdLocal in" & _
                                     String.Format("(SELECT max(cdLocal) FROM Local WHERE CdLocal < {0})", CInt(Val(mskcdLocal.Text))), 0,
                          glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsOpenForwardOnly, glbPlataforma, rs) Then Exit Sub
            If rs.EOF Then
                If mskcdLocal.Enabled Then supVoltaCampo(mskcdLocal)
                Exit Sub
            End If

            mskcdLocal.Text = rs("cdlocal").Value
            lblnmLocal.Caption = rs("dsLocal").Value

            ' Grava is first enabled from the form permission. VericaFuncionarioLocal may then
            ' disable it again for a deactivated location.
            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons.Item("Limpa").Enabled = True
            ' Once a location is loaded, the source code is locked until Limpa clears the form.
            mskcdLocal.Enabled = False
            lblnmLocalDestino.Caption = ProcuraLocal(mskcdLocalDestino.Text)
            VericaFuncionarioLocal()


        Catch excError As Exception
            supTrataErro(Err, Nothing)
        Finally
            If Not rs Is Nothing Then rs.Close()
            cmdLocalAnterior.Enabled = True
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub


    ''' <summary>
    ''' Loads the location with the lowest code.
    ''' </summary>
    Public Sub cmdPrimeiroLocal_Click()
        Dim rs As DAORecordset
        Try
            cmdPrimeiroLocal.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            chkAlteraFuncionario.Value = 0
            chkDesativar.Value = 0
            If Not supCreateRecordset("SELECT TOP 1 * FROM Local ORDER BY CdLocal", 0,
                          glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsOpenForwardOnly, glbPlataforma, rs) Then Exit Sub
            If rs.EOF Then
                supVoltaCampo(mskcdLocal)
                Exit Sub
            End If

            mskcdLocal.Text = rs("cdlocal").Value
            lblnmLocal.Caption = rs("dsLocal").Value

            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons.Item("Limpa").Enabled = True
            mskcdLocal.Enabled = False
            lblnmLocalDestino.Caption = ProcuraLocal(mskcdLocalDestino.Text)
            VericaFuncionarioLocal()

        Catch excError As Exception
            supTrataErro(Err, Nothing)
        Finally
            If Not rs Is Nothing Then rs.Close()
            cmdPrimeiroLocal.Enabled = True
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Loads the location with the next higher code. With an empty code, Val gives 0, so this
    ''' returns the first location above 0.
    ''' </summary>
    Public Sub cmdProximoLocal_Click()
        Dim rs As DAORecordset
        Try
            cmdProximoLocal.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            chkAlteraFuncionario.Value = 0
            chkDesativar.Value = 0

            If Not supCreateRecordset(String.Format("SELECT TOP 1 * FROM Local WHERE CdLocal > {0} ORDER BY CdLocal ", CInt(Val(mskcdLocal.Text))), 0,
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsOpenForwardOnly, glbPlataforma, rs) Then Exit Sub
            If rs.EOF Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                If mskcdLocal.Enabled Then supVoltaCampo(mskcdLocal)
                Exit Sub
            End If

            mskcdLocal.Text = rs("cdlocal").Value
            lblnmLocal.Caption = rs("dsLocal").Value

            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons.Item("Limpa").Enabled = True
            mskcdLocal.Enabled = False
            lblnmLocalDestino.Caption = ProcuraLocal(mskcdLocalDestino.Text)
            VericaFuncionarioLocal()


        Catch excError As Exception
            supTrataErro(Err, Nothing)
        Finally
            If Not rs Is Nothing Then rs.Close()
            cmdProximoLocal.Enabled = True
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' Loads the location with the highest code.
    ''' </summary>
    Public Sub cmdUltimoLocal_Click()
        Dim rs As DAORecordset
        Try
            cmdUltimoLocal.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            chkAlteraFuncionario.Value = 0
            chkDesativar.Value = 0
            If Not supCreateRecordset("SELECT TOP 1 * FROM Local ORDER BY CdLocal DESC", 0,
                          glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsOpenForwardOnly, glbPlataforma, rs) Then Exit Sub
            If rs.EOF Then
                supVoltaCampo(mskcdLocal)
                Exit Sub
            End If

            mskcdLocal.Text = rs("cdlocal").Value
            lblnmLocal.Caption = rs("dsLocal").Value

            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons.Item("Limpa").Enabled = True
            mskcdLocal.Enabled = False
            lblnmLocalDestino.Caption = ProcuraLocal(mskcdLocalDestino.Text)
            VericaFuncionarioLocal()

        Catch excError As Exception
            supTrataErro(Err, Nothing)
        Finally
            If Not rs Is Nothing Then rs.Close()
            cmdUltimoLocal.Enabled = True
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Applies the default form properties and starts with a cleared form.
    ''' </summary>
    Public Sub Form_Load()
        Try
            ajustaPropriedadesPadrao(Me.Form)

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            Limpa_Form()
        Catch excError As Exception
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Reads the typed source location, shows its name and stored destination, locks the code, then
    ''' sets the options through VericaFuncionarioLocal. Grava is set from the form permission first
    ''' and may be overridden afterwards.
    ''' </summary>
    Private Sub Leitura()

        Dim rs As DAORecordset
        Try
            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)


            If Not supCreateRecordset(String.Format("SELECT * FROM Local WHERE CdLocal = {0}", Val(mskcdLocal.Text)), 0,
                          glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsOpenForwardOnly, glbPlataforma, rs) Then Exit Sub

            ' An unknown code is refused and focus goes back to the mask, which stays enabled.
            If rs.EOF Then
                supSMsgBox("Local não cadastrado.", MsgBoxStyle.Exclamation)
                supVoltaCampo(mskcdLocal)
                Exit Sub
            End If

            lblnmLocal.Caption = rs("dsLocal").Value

            ' A stored destination of 0 means the location is still active, so it is shown as an
            ' empty field.
            mskcdLocalDestino.Text = If(rs("cdLocalDestino").Value = 0, "", rs("cdLocalDestino").Value)
            mskcdLocal.Enabled = False

            lblnmLocalDestino.Caption = ProcuraLocal(mskcdLocalDestino.Text)
            VericaFuncionarioLocal()

        Finally
            If Not rs Is Nothing Then rs.Close()
        End Try

    End Sub
    ''' <summary>
    ''' Resets every field, unlocks both codes and hides both option checkboxes. Saving stays
    ''' disabled until a location is loaded.
    ''' </summary>
    Private Sub Limpa_Form()
        Try
            mskcdLocal.Text = ""
            lblnmLocal.Caption = ""

            mskcdLocalDestino.Text = ""
            lblnmLocalDestino.Caption = ""

            lblFuncionarios.Caption = ""


            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            mskcdLocal.Enabled = True
            mskcdLocalDestino.Enabled = True

            optDesativado.Enabled = True
            chkAlteraFuncionario.Value = 0
            chkAlteraFuncionario.Enabled = True

            chkDesativar.Value = 0
            chkDesativar.Enabled = True
            chkDesativar.Visible = False
            chkAlteraFuncionario.Visible = False

            ' The same competence range as in sbbButtonBar_Grava is checked. When the calculation
            ' is closed, the Grava button is hidden rather than only disabled.
            If VerificaDataMovimentoFolha(glbDtRef, VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef))) Then
                'Se cálculo fechado, não permitir a gravação.
                If VerificaCalculoFechado(True, 9) Then
                    supSMsgBox("Cálculo Total da competência fechado.", MsgBoxStyle.Exclamation)
                    sbbButtonBar.Buttons.Item("Grava").Visible = False
                Else
                    sbbButtonBar.Buttons.Item("Grava").Visible = True
                End If
            End If

        Catch excError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Skips loading when focus moved to a navigation or lookup button, because those handlers load
    ''' the location themselves. This avoids running Leitura on a half-typed code.
    ''' </summary>
    Public Sub mskcdLocal_Leave()
        Try
            If Me.Form.ActiveControl6 Is cmdPrimeiroLocal Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdLocalAnterior Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdProximoLocal Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdUltimoLocal Then Exit Sub
            If Me.Form.ActiveControl6 Is CmdBotaoConsultaEspecifica Then Exit Sub

            If Not supValidaCampo(mskcdLocal) Then Exit Sub
            If Not supCampoPreenchido(mskcdLocal) Then Exit Sub
            Call Leitura()
        Catch excError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskcdLocalDestino_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            ' 113 is the F2 key code. Any other key clears the destination name, so a name from an
            ' earlier code is not left showing while the code is edited.
            If KeyCode <> 113 Then
                lblnmLocalDestino.Caption = ""
            End If
        Catch excError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Accepts the destination only if it exists, is not deactivated and differs from the source,
    ''' checked in that order. Each refusal shows a message and returns focus to the destination
    ''' field.
    ''' </summary>
    Public Sub mskcdLocalDestino_Leave()
        Dim rs As DAORecordset
        Dim cdLocalDestino As Short
        Try
            If Not supValidaCampo(mskcdLocalDestino) Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdPrimeiroLocal Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdLocalAnterior Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdProximoLocal Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdUltimoLocal Then Exit Sub
            If Not supCampoPreenchido(mskcdLocalDestino) Then Exit Sub

            ' ProcuraLocal returning an empty name is treated as "location not registered".
            lblnmLocalDestino.Caption = ProcuraLocal(mskcdLocalDestino.Text)
            If lblnmLocalDestino.Caption = "" Then
                supSMsgBox("Local não cadastrado.", MsgBoxStyle.Exclamation)
                supVoltaCampo(mskcdLocalDestino)
                Exit Sub
            End If

            ' The query returns a row only for a destination that has a deactivation date.
            ' cdLocalDestino stays 0 unless a row is read.
            If Not supCreateRecordset(String.Format("select cdLocalDestino from Local where cdLocal = {0} AND NOT dtDesativacaoLocal IS NULL ", Val(mskcdLocalDestino.Text)), 0,
                 glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsOpenForwardOnly, glbPlataforma, rs) Then
                If Not rs.EOF Then
                    cdLocalDestino = rs("cdLocalDestino").Value
                End If
            End If

            If cdLocalDestino <> "0" Then
                supSMsgBox("O local destino está desativado.", MsgBoxStyle.Exclamation)
                supVoltaCampo(mskcdLocalDestino)
                Exit Sub
            End If


            ' This is a text comparison, so "12" and "012" would count as different codes.
            If mskcdLocal.Text = mskcdLocalDestino.Text Then
                supSMsgBox("O local de destino não pode ser o mesmo do local a ser desativado.", MsgBoxStyle.Exclamation)
                supVoltaCampo(mskcdLocalDestino)
                Exit Sub
            End If
        Catch excError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Only runs field validation. The option itself is set by VericaFuncionarioLocal.
    ''' </summary>
    Public Sub optDesativado_Leave()
        Try
            supValidaCampo(optDesativado)
        Catch excError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Decides which save option applies to the loaded source and whether saving is possible, then
    ''' refreshes the name and destination from Local.
    ''' </summary>
    Private Sub VericaFuncionarioLocal()
        Dim rsFuncionario, rsLocal, rs As DAORecordset
        Try
            If Not supCreateRecordset(String.Format("Select * from Funcionario where cdLocal = {0}", Val(mskcdLocal.Text)), 0,
                          glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsOpenForwardOnly, glbPlataforma, rsFuncionario) Then Exit Sub
            ' A location with employees offers only the employee-change option and shows how many
            ' employees there are. A location without employees offers only deactivation.
            If Not rsFuncionario.EOF Then
                optDesativado.Enabled = False
                lblFuncionarios.Caption = "Existem " & rsFuncionario.RecordCount & " Funcionários associados "
                chkAlteraFuncionario.Visible = True
                chkDesativar.Visible = False
            Else
                chkAlteraFuncionario.Visible = False
                chkDesativar.Visible = True
                lblFuncionarios.Caption = ""
                optDesativado.Enabled = True
            End If

            If Val(mskcdLocalDestino.Text) > 0 Then
                optDesativado.Value = True
            End If

            ' No active row means the location is already deactivated, or the code is absent. In
            ' that case the deactivate option is shown checked and locked, and saving is disabled.
            If Not supCreateRecordset("SELECT * FROM Local " & _
                                     String.Format(" WHERE cdLocal = {0}", Val(mskcdLocal.Text)) & _
                                    " AND dtDesativacaoLocal IS NULL", 0,
                          glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsOpenForwardOnly, glbPlataforma, rsLocal) Then Exit Sub
            If rsLocal.EOF Then
                chkDesativar.Value = 1
                chkDesativar.Enabled = False
                sbbButtonBar.Buttons.Item("Grava").Enabled = False
            Else
                chkDesativar.Value = 0
                chkDesativar.Enabled = True
                sbbButtonBar.Buttons.Item("Grava").Enabled = True
            End If

            ' The location is read again. chkDesativar is set from the stored destination,
            ' replacing the value set just above. A location with destination 20 ends with the box
            ' checked; a location with destination 0 ends with it unchecked.
            If Not supCreateRecordset(String.Format("SELECT * FROM Local WHERE CdLocal = {0}", Val(mskcdLocal.Text)), 0,
                          glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsOpenForwardOnly, glbPlataforma, rs) Then Exit Sub
            If Not rs.EOF Then

                lblnmLocal.Caption = rs("dsLocal").Value
                mskcdLocalDestino.Text = If(rs("cdLocalDestino").Value = 0, "", rs("cdLocalDestino").Value)

                If rs("cdLocalDestino").Value > 0 Then
                    chkDesativar.Value = 1
                Else
                    chkDesativar.Value = 0
                End If

            End If

        Finally
            If Not rsFuncionario Is Nothing Then rsFuncionario.Close()
            If Not rsLocal Is Nothing Then rsLocal.Close()
            If Not rs Is Nothing Then rs.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Runs a generic UPDATE that moves one column from the source code to the destination code.
    ''' The arguments (12, 20, "Funcionario", "cdLocal") produce "Update Funcionario set cdLocal =
    ''' 20 where cdLocal = 12". Any failure, including an exception, returns False.
    ''' </summary>
    Private Function fugAlteraLocalTabelas(ByVal parcdLocal, ByVal parcdLocalDestino, ByVal parnmTabela, ByVal parnmCampo) As Boolean
        Try
            If Not supCreateRecordset(String.Format("Update {0} set {1} = {2}", parnmTabela, parnmCampo, parcdLocalDestino) & _
                                String.Format(" where {0} = {1}", parnmCampo, parcdLocal), 0,
                                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsUpdatableSnapshot, glbPlataforma) Then
                Return False
            End If

            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Passes the form to SUControlador, which exposes it through Form for the handlers above.
    ''' </summary>
    Public Sub New(parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

End Class
