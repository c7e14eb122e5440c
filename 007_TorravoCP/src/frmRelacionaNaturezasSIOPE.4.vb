' Links the entity's revenue or expense codes ("naturezas do sistema") to the external "negócio"
' codes for the origin held in glfOrigemFormulario. Choosing the type in cboTipoNatureza resets
' the grid and loads the mask in force. Leaving the system-code field formats and checks the code,
' then runs the search. Each cell edit in the relationship grid is checked by funValidarNatureza
' before the negócio code, description, id and base-origin flag are written to the row. A second
' tab lists the codes linked to one negócio code. Saving runs only after the integrity check
' passes.
Imports System.ComponentModel
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

Partial Public Class frmRelacionaNaturezasSIOPE
    Inherits SUControls.SUForm

#Region "Propriedades Globais formularios de relação de naturezas"
    'Coleção que controlará os relacionamentos realizados em uma grid temporária.

    'Objeto de serviço para a Classe Natureza Vigencia 


    Private Const btnImportarRelacionamento As String = "Importar Relacionamento CSV"
#End Region

    ''' <summary>
    ''' Fills the linked-codes grid for the code in mskcdNaturezaNegocio. Each related nature adds
    ''' one row. For a licensed client with Siconfi origin, it also adds up to two levels of child
    ''' natures read from the data views. Rows are appended to whatever the grid already holds, and
    ''' the grid is refreshed once at the end.
    ''' </summary>
    Private Sub subCarregaNaturezasVinculadas()

        Dim loNaturezaNegocio As INaturezaNegocio
        Dim loRelacionamentoNatureza As INaturezaNegocio
        Dim liContador As Short
        Dim lsSQL As String = ""

        Dim loContainer As New clsContainer
        Dim loContainerAux As New clsContainer

        Dim liIdNatureza As Integer


        ' lsSQL first receives the lookup's error text and is shown as the message; only after
        ' this does it hold query text.
        If Not glfNaturezaNegocioServico.ObterNaturezaPorCodigo(mskcdNaturezaNegocio.Text, loNaturezaNegocio, lsSQL, True) Then
            Call supSMsgBox(lsSQL, vbExclamation)
            Exit Sub
        End If

        ' The related-natures collection is read from index 1 to Count. An empty collection adds
        ' no rows, but the grid is still refreshed below.
        For liContador = 1 To loNaturezaNegocio.NaturezasRelacionadas.Count


            loRelacionamentoNatureza = CType(loNaturezaNegocio.NaturezasRelacionadas.Item(liContador), INaturezaNegocio)

            ' Insert creates a new current record, so the FieldByName assignments after it fill
            ' that new row.
            glfGridRelecionamentosEfetuados.Dados.Insert()


            glfGridRelecionamentosEfetuados.Dados.FieldByName("cdNatureza").AsString = loRelacionamentoNatureza.Natureza.CodigoNatureza
            glfGridRelecionamentosEfetuados.Dados.FieldByName("dsConta").AsString = loRelacionamentoNatureza.Natureza.Descricao

            ' Child expansion needs both the client licence and Siconfi origin; otherwise only the
            ' direct relationships are listed.
            If fugLicencaUsoCliente() AndAlso glfOrigemFormulario = enuOrigemNatureza.Siconfi Then

                liIdNatureza = CType(loRelacionamentoNatureza.Natureza.idNatureza, Integer)

                ' Both queries alias their columns to cdNatureza, dsConta and idNatureza, so the
                ' loops below read the same names for expense and revenue.
                If fugRetornaValorCombo(cboTipoNatureza) = enuTipoNatureza.enuDespesa Then
                    lsSQL = " SELECT cdNaturezaDespesa as cdNatureza,dsNaturezaDespesa as dsConta,idNaturezaDespesa as idNatureza " & _
                            "FROM dataview_natureza_despesa " & _
                            "WHERE idOrigemNatureza = 0 "
                    ' Only children created by the system (idOrigemNatureza = 0) are selected, and
                    ' only those whose change year equals glbExercicio; for a related id of 150
                    ' the filter ends in "idNaturezaDespesaPai = 150 And Year(dtAlteracao) = "
                    ' plus the exercise.
                    lsSQL &= "  And idNaturezaDespesaPai = " & liIdNatureza & " And Year(dtAlteracao) = " & glbExercicio

                Else
                    lsSQL = " SELECT cdNaturezaReceita as cdNatureza,dsNaturezaReceita as dsConta,idNaturezaReceita as idNatureza " & _
                            "FROM dataview_natureza_receita " & _
                            "WHERE idOrigemNatureza = 0 "
                    lsSQL &= "  And idNaturezaReceitaPai = " & liIdNatureza & " And Year(dtAlteracao) = " & glbExercicio


                End If

                ' loContainer is reloaded for each related nature, so its records always belong to
                ' the current one.
                If loContainer.LoadFromSQL(lsSQL, glbDatabaseMvtoODBC, 0, False) AndAlso loContainer.Count > 0 Then
                    Do Until loContainer.EOF
                        glfGridRelecionamentosEfetuados.Dados.Insert()
                        glfGridRelecionamentosEfetuados.Dados.FieldByName("cdNatureza").AsString = loContainer.FieldByName("cdNatureza").AsString
                        glfGridRelecionamentosEfetuados.Dados.FieldByName("dsConta").AsString = loContainer.FieldByName("dsConta").AsString
                        ' Rows added by the expansion carry idOrigem 2, which tells them apart
                        ' from the direct relationships inserted above.
                        glfGridRelecionamentosEfetuados.Dados.FieldByName("idOrigem").AsInteger = 2

                        If fugRetornaValorCombo(cboTipoNatureza) = enuTipoNatureza.enuDespesa Then
                            lsSQL = " SELECT cdNaturezaDespesa as cdNatureza,dsNaturezaDespesa as dsConta,idNaturezaDespesa as idNatureza " & _
                                    "FROM dataview_natureza_despesa " & _
                                    "WHERE idOrigemNatureza = 0 "
                            ' The second level uses the first-level child's idNatureza as the
                            ' parent, giving grandchildren of the related nature.
                            lsSQL &= " And idNaturezaDespesaPai = " & loContainer.FieldByName("idNatureza").AsInteger & " And Year(dtAlteracao) = " & glbExercicio

                        Else
                            lsSQL = " SELECT cdNaturezaReceita as cdNatureza,dsNaturezaReceita as dsConta,idNaturezaReceita as idNatureza " & _
                                    "FROM dataview_natureza_receita " & _
                                    "WHERE idOrigemNatureza = 0 "
                            lsSQL &= " And idNaturezaReceitaPai = " & loContainer.FieldByName("idNatureza").AsInteger & " And Year(dtAlteracao) = " & glbExercicio

                        End If

                        If loContainerAux.LoadFromSQL(lsSQL, glbDatabaseMvtoODBC, 0, False) AndAlso loContainer.Count > 0 Then
                            Do Until loContainerAux.EOF
                                ' Lets pending window messages run between inserts, so the form
                                ' keeps redrawing while nested queries fill many rows.
                                VB6Methods.DoEvents6()
                                glfGridRelecionamentosEfetuados.Dados.Insert()
                                glfGridRelecionamentosEfetuados.Dados.FieldByName("cdNatureza").AsString = loContainerAux.FieldByName("cdNatureza").AsString
                                glfGridRelecionamentosEfetuados.Dados.FieldByName("dsConta").AsString = loContainerAux.FieldByName("dsConta").AsString
                                glfGridRelecionamentosEfetuados.Dados.FieldByName("idOrigem").AsInteger = 2

                                ' Without MoveNext the EOF test would never become true and the
                                ' loop would not end.
                                loContainerAux.MoveNext()
                            Loop
                        End If

                        loContainer.MoveNext()
                    Loop
                End If
            End If
        Next

        ' One refresh after all inserts shows every appended row at once.
        glfGridRelecionamentosEfetuados.Atualiza()

    End Sub
    ''' <summary>
    ''' When a valid, filled type is confirmed, turns off the CSV import button, checks the fields,
    ''' clears the grid and rebuilds the mask object. The service is initialised with the first
    ''' month of the chosen bimester and the origin before the mask is read. ObterMascaraVigente
    ''' depends on that initialisation.
    ''' </summary>
    Private Sub cboTipoNatureza_Leave() Handles cboTipoNatureza.Leave
        If Not supValidaCampo(cboTipoNatureza) Then Exit Sub

        If Not supCampoPreenchido(cboTipoNatureza) Then Exit Sub

        sbbButtonBar.ButtonEnabled(btnImportarRelacionamento) = False

        Call subVerificaCampos()

        Call subLimpaGrid()

        ' A new object is created so that a mask loaded for the previous type is not kept.
        glfNaturezaVigencia = New clsNaturezaVigencia
        Call glfNaturezaVigenciaServico.Inicializar(ObterPrimeiroMesBimestre(CType(fugRetornaValorCombo(cboDtBimestreReferencia), enuBimestre)), glfOrigemFormulario)
        Call glfNaturezaVigenciaServico.ObterMascaraVigente(glfNaturezaVigencia, CType(fugRetornaValorCombo(cboTipoNatureza), enuTipoNatureza))


    End Sub
    ''' <summary>
    ''' Validates a typed negócio code for a row of the relationship grid. Value is the typed text.
    ''' Setting Cancel to True rejects the edit. A blank value clears the row's link. A non-blank
    ''' value must exist, pass funValidarNatureza and the Siconfi lock rule, and be analytic when
    ''' the origin is Siope. After that the row gets the code, description, id and base-origin flag.
    ''' </summary>
    Private Sub glfGridRelacionamentoEntidade_CellValidate(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnName As String, ByVal Value As String, ByRef Cancel As Boolean) Handles glfGridRelacionamentoEntidade.ValidateCell

        Dim loNaturezaNegocio As INaturezaNegocio
        Dim loNaturezaSistema As INaturezaNegocio
        Dim lsCodigoNaturezaNegocio As String
        Dim lsCodigoNaturezaNegocioAtual As String
        Dim lsMsgErroNaoEncontrado As String = ""
        Dim lsMsgErroNaoAnalitica As String = ""
        Dim lsCodigoNaturezaBaseOrigem As String = ""

        Try
            lsMsgErroNaoEncontrado = "Natureza não encontrada."
            lsMsgErroNaoAnalitica = "Somente Naturezas analíticas devem ser informadas."

            lsCodigoNaturezaNegocio = Value


            ' Saves the grid's current position before moving to the edited row; LoadIndex at the
            ' end restores it.
            Call glfGridRelacionamentoEntidade.Dados.SaveIndex()
            glfGridRelacionamentoEntidade.Dados.Index = Row

            ' The row's idNaturezaSistema is turned into a trimmed string to key the system-nature
            ' collection, e.g. id 37 looks up key "37".
            Dim liIdNaturezaSistema As Integer = CInt(glfGridRelacionamentoEntidade.Dados.FieldByName("idNaturezaSistema").Value)

            loNaturezaSistema = CType(glfNaturezasSistemaCollection.Item(Trim$(CStr(liIdNaturezaSistema))), INaturezaNegocio)

            If Trim$(lsCodigoNaturezaNegocio) <> "" Then

                ' Services are loaded for the current type before formatting, so the code is
                ' formatted and searched against the right expense or revenue set.
                Call subCarregaServicosPorTipoNatureza(CType(fugRetornaValorCombo(cboTipoNatureza), enuTipoNatureza))

                lsCodigoNaturezaNegocio = glfNaturezaNegocioServico.ObterNaturezaFormatada(lsCodigoNaturezaNegocio)
                ' The result of this call is not checked; whether the code was found is decided by
                ' the CodigoNatureza test that follows.
                glfNaturezaNegocioServico.ObterNaturezaPorCodigo(lsCodigoNaturezaNegocio, loNaturezaNegocio, lsCodigoNaturezaBaseOrigem, False)

                If loNaturezaNegocio.Natureza.CodigoNatureza <> "" Then

                    ' On Siconfi, for an unlocked row that has movement and a previous negócio id
                    ' above 0, the previous nature's code is read from
                    ' glfNaturezasNegocioCollection and passed to the validation as its last
                    ' argument.
                    If glfOrigemFormulario = enuOrigemNatureza.Siconfi Then

                        If (Not CBool(glfGridRelacionamentoEntidade.Dados.FieldByName("BloquearAlteracao").AsBoolean)) AndAlso CBool(glfGridRelacionamentoEntidade.Dados.FieldByName("PossuiMovimento").AsBoolean) Then

                            If glfGridRelacionamentoEntidade.Dados.FieldByName("idNaturezaNegocioAnterior").AsInteger > 0 Then
                                Dim loNaturezaAtual As INaturezaNegocio = CType(glfNaturezasNegocioCollection.Item(Trim(glfGridRelacionamentoEntidade.Dados.FieldByName("idNaturezaNegocioAnterior").AsString)), INaturezaNegocio)
                                lsCodigoNaturezaNegocioAtual = loNaturezaAtual.Natureza.CodigoNatureza
                            End If

                        End If

                    End If

                    ' A nature is analytic when its Tipo is "A"; both the system and the negócio
                    ' sides are passed with that flag.
                    If Not funValidarNatureza(loNaturezaSistema.Natureza.CodigoNatureza, _
                                                loNaturezaSistema.Natureza.Tipo = "A", _
                                                loNaturezaNegocio.Natureza.CodigoNatureza, _
                                                loNaturezaNegocio.Natureza.Tipo = "A", lsCodigoNaturezaNegocioAtual) Then

                        Cancel = True
                        Exit Sub
                    Else

                        If glfOrigemFormulario = enuOrigemNatureza.Siconfi Then

                            'Codigo 43594
                            If Not String.IsNullOrEmpty(glfGridRelacionamentoEntidade.Dados.FieldByName("cdNaturezaNegocio").AsString) Then
                                ' A locked Siconfi row that already has a code may keep the same
                                ' code but cannot switch to a different one.
                                If glfGridRelacionamentoEntidade.Dados.FieldByName("BloquearAlteracao").AsBoolean Then
                                    If glfGridRelacionamentoEntidade.Dados.FieldByName("cdNaturezaNegocio").AsString <> Trim(lsCodigoNaturezaNegocio) Then
                                        supSMsgBox(String.Format("A natureza {0} possui movimentação em meses bloqueados. Não é permitido alterar o relacionamento.", loNaturezaSistema.Natureza.CodigoNatureza), vbInformation)
                                        Cancel = True
                                        Exit Sub
                                    End If
                                End If
                            End If
                        End If

                        ' Siope requires an analytic negócio code; other origins accept either
                        ' type.
                        If loNaturezaNegocio.Natureza.Tipo = "A" OrElse glfOrigemFormulario <> enuOrigemNatureza.Siope Then

                            glfGridRelacionamentoEntidade.Dados.FieldByName("cdNaturezaNegocio").AsString = loNaturezaNegocio.Natureza.CodigoNatureza
                            glfGridRelacionamentoEntidade.Dados.FieldByName("dsNaturezaNegocio").AsString = loNaturezaNegocio.Natureza.Descricao
                            glfGridRelacionamentoEntidade.Dados.FieldByName("idNaturezaNegocio").AsInteger = loNaturezaNegocio.Natureza.idNatureza

                            lsCodigoNaturezaNegocio = funObterNaturezaBaseOrigem(loNaturezaSistema)

                            If loNaturezaNegocio.Natureza.CodigoNatureza = lsCodigoNaturezaNegocio Then
                                glfGridRelacionamentoEntidade.Dados.FieldByName("idRelacionamentoBaseOrigem").AsInteger = 1
                            Else
                                glfGridRelacionamentoEntidade.Dados.FieldByName("idRelacionamentoBaseOrigem").AsInteger = 2
                            End If

                        Else
                            supSMsgBox(lsMsgErroNaoAnalitica, vbInformation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                Else
                    supSMsgBox(lsMsgErroNaoEncontrado, vbInformation)
                    Cancel = True
                    Exit Sub

                End If

            Else
                ' A blank entry removes the link; the flag becomes 0 when the system nature has no
                ' base-origin code and 2 when it has one.
                glfGridRelacionamentoEntidade.Dados.FieldByName("cdNaturezaNegocio").AsString = ""
                glfGridRelacionamentoEntidade.Dados.FieldByName("dsNaturezaNegocio").AsString = ""
                glfGridRelacionamentoEntidade.Dados.FieldByName("idNaturezaNegocio").AsInteger = 0

                lsCodigoNaturezaNegocio = funObterNaturezaBaseOrigem(loNaturezaSistema)

                If lsCodigoNaturezaNegocio = "" Then
                    glfGridRelacionamentoEntidade.Dados.FieldByName("idRelacionamentoBaseOrigem").AsInteger = 0
                Else
                    glfGridRelacionamentoEntidade.Dados.FieldByName("idRelacionamentoBaseOrigem").AsInteger = 2
                End If

            End If

            ' Without the client licence, the flag is forced to 1 whatever the branches above set.
            If Not fugLicencaUsoCliente() Then glfGridRelacionamentoEntidade.Dados.FieldByName("idRelacionamentoBaseOrigem").AsInteger = 1

            ' Redraws only the edited row; Cancel is cleared so the edit is accepted.
            Call glfGridRelacionamentoEntidade.AtualizaLinha(trgRelacionamentoEntidade.ReferenceRow)
            Cancel = False
            glfGridRelacionamentoEntidade.Dados.LoadIndex()
        Catch ex As Exception
            Cancel = True
            ' Any error rejects the edit and shows the error description.
            Call supSMsgBox(Err.Description, vbExclamation)
        End Try

    End Sub
    ''' <summary>
    ''' Returns False to reject a system/negócio pair, and True otherwise. Checks run only for
    ''' Siconfi or Siops origin with a non-blank negócio code. Each failed rule shows its message
    ''' and returns False only when fugLicencaUsoCliente is true. Without the licence the message is
    ''' built but the pair is accepted. The rules are: a different first digit on Siops, a different
    ''' first or second level on Siconfi, and an analytic system code linked to a synthetic negócio
    ''' code.
    ''' </summary>
    Private Function funValidarNatureza(ByVal parCodigoNaturezaSistema As String, _
                                        ByVal parNaturezaSistemaEhAnalitica As Boolean, _
                                        ByVal parCodigoNaturezaNegocio As String, _
                                        ByVal parNaturezaNegocioEhAnalitica As Boolean, _
                                        Optional ByVal parCodigoNaturezaBaseOrigem As String = "") As Boolean


        Dim lsCasoEspecial As String
        Dim lsParamCdNatureza1 As String
        Dim lsParamCdNatureza2 As String

        Dim lsMsgErroValidacao As String = ""
        Dim lsMsgErroNivelIncompatível As String

        ' Any other origin, or a blank negócio code, skips every rule and falls through to True.
        If glfOrigemFormulario = enuOrigemNatureza.Siconfi OrElse glfOrigemFormulario = enuOrigemNatureza.Siops Then

            If (Trim$(parCodigoNaturezaNegocio) <> "") Then

                ' The suffix names the external set in the synthetic-code message.
                If glfOrigemFormulario = enuOrigemNatureza.Siconfi Then
                    lsCasoEspecial = " da MSC"

                ElseIf glfOrigemFormulario = enuOrigemNatureza.Siops Then
                    lsCasoEspecial = " do SIOPS"

                End If

                ' Names the entity's code type in messages, taken from the type combo.
                Dim lsNaturezaSistemaDesc As String = If(fugRetornaValorCombo(cboTipoNatureza) = enuTipoNatureza.enuDespesa, "Despesa", "Receita")


                '#109255 - Ao relacionar natureza com as da UF para naturezas consolidadas da MCASP
                If glfOrigemFormulario = enuOrigemNatureza.Siconfi Then

                    lsMsgErroNivelIncompatível = "A Natureza da " & lsNaturezaSistemaDesc
                    lsMsgErroNivelIncompatível += " '" & parCodigoNaturezaSistema & "' não poderá ser diferente da natureza do " & glfLabelNegocio & "," & vbCrLf
                    lsMsgErroNivelIncompatível += "a natureza '" & parCodigoNaturezaNegocio & "' informada não encontra-se no "

                    ' AndAlso binds tighter than OrElse, so this reads as (expense and system code
                    ' starting "9.0") or revenue. Those cases compare first characters only; e.g.
                    ' expense "3.1.90" instead compares "3.1" with the first three characters of
                    ' the negócio code.
                    If (fugRetornaValorCombo(cboTipoNatureza) = enuTipoNatureza.enuDespesa _
                                AndAlso String.Equals(Strings.Left(parCodigoNaturezaSistema, 3), "9.0") OrElse fugRetornaValorCombo(cboTipoNatureza) = enuTipoNatureza.enuReceita) Then
                        lsParamCdNatureza1 = parCodigoNaturezaSistema.Chars(0)
                        lsParamCdNatureza2 = parCodigoNaturezaNegocio.Chars(0)

                        lsMsgErroNivelIncompatível += "1º Nível."

                    Else


                        ' Adding Char values in Visual Basic joins them as text, so this yields
                        ' the first three characters; both codes must have at least three
                        ' characters here.
                        lsParamCdNatureza1 = CType(parCodigoNaturezaSistema.Chars(0) + parCodigoNaturezaSistema.Chars(1) + parCodigoNaturezaSistema.Chars(2), String)
                        lsParamCdNatureza2 = CType(parCodigoNaturezaNegocio.Chars(0) + parCodigoNaturezaNegocio.Chars(1) + parCodigoNaturezaNegocio.Chars(2), String)

                        lsMsgErroNivelIncompatível += "2º Nível."

                    End If
                End If

                ' On Siops the economic category is the first character; e.g. system "3..." with
                ' negócio "4..." is rejected.
                If (glfOrigemFormulario = enuOrigemNatureza.Siops) AndAlso (parCodigoNaturezaSistema.Chars(0) <> parCodigoNaturezaNegocio.Chars(0)) Then

                    lsMsgErroValidacao = "A Natureza da " & lsNaturezaSistemaDesc
                    lsMsgErroValidacao += " '" & parCodigoNaturezaSistema & "' possui categoria econômica diferente da natureza do " & glfLabelNegocio & vbCrLf
                    lsMsgErroValidacao += " '" & parCodigoNaturezaNegocio & "' ."

                    If fugLicencaUsoCliente() Then
                        supSMsgBox(lsMsgErroValidacao, 48)
                        Return False
                    End If
                End If

                ' The revenue and expense checks are alike: both compare the level prefixes chosen
                ' above and use the level message built for them.
                If (glfOrigemFormulario = enuOrigemNatureza.Siconfi AndAlso
                    fugRetornaValorCombo(cboTipoNatureza) = enuTipoNatureza.enuReceita) AndAlso lsParamCdNatureza1 <> lsParamCdNatureza2 Then

                    lsMsgErroValidacao = lsMsgErroNivelIncompatível
                    If fugLicencaUsoCliente() Then
                        supSMsgBox(lsMsgErroValidacao, 48)
                        Return False
                    End If
                End If

                If (glfOrigemFormulario = enuOrigemNatureza.Siconfi AndAlso
                         fugRetornaValorCombo(cboTipoNatureza) = enuTipoNatureza.enuDespesa AndAlso lsParamCdNatureza1 <> lsParamCdNatureza2) Then


                    lsMsgErroValidacao = lsMsgErroNivelIncompatível
                    If fugLicencaUsoCliente() Then

                        supSMsgBox(lsMsgErroValidacao, 48)
                        Return False

                    End If

                End If

                ' Only the analytic-system with synthetic-negócio pair fails; any other mix of
                ' types passes this rule.
                If (parNaturezaSistemaEhAnalitica AndAlso Not parNaturezaNegocioEhAnalitica) Then

                    '"Natureza da Despesa da Entidade X está com o relacionamento em uma natureza Sintética 
                    '"Somente Natureza analítica pode ser informada. 

                    lsMsgErroValidacao = "A Natureza da " & lsNaturezaSistemaDesc & " da Entidade"
                    lsMsgErroValidacao += " " & parCodigoNaturezaSistema & " é analítica e foi relacionada com uma Natureza da"
                    lsMsgErroValidacao += " " & lsNaturezaSistemaDesc & lsCasoEspecial
                    lsMsgErroValidacao += " " & parCodigoNaturezaNegocio & " Sintética." & vbCrLf & vbCrLf
                    lsMsgErroValidacao += "O relacionamento da Natureza da " & lsNaturezaSistemaDesc & " da Entidade deve ser feito com uma Natureza da " & lsNaturezaSistemaDesc & lsCasoEspecial & " analítica."

                    If fugLicencaUsoCliente() Then
                        supSMsgBox(lsMsgErroValidacao, 48)
                        Return False
                    End If

                End If

            End If

        End If

        ' Reached when no rule failed or when no failing rule could show its message.
        Return True

    End Function
    ''' <summary>
    ''' Clears the field, opens the external lookup and, on a selection, fills the code and
    ''' description. It then sends TAB so focus leaves the field, which runs its Leave handler to
    ''' check the code and load the linked list.
    ''' </summary>
    Private Sub mskcdNaturezaNegocio_ButtonClick() Handles mskcdNaturezaNegocio.ButtonClick

        Dim lsCodigoNatureza As String = ""
        Dim lsDescricaoNatureza As String = ""

        mskcdNaturezaNegocio.Text = ""

        Dim liIdNaturezaNegocio As Integer = 0

        If funConsultaNaturezaNegocio(lsCodigoNatureza, lsDescricaoNatureza, liIdNaturezaNegocio) Then
            mskcdNaturezaNegocio.Text = lsCodigoNatureza
            mskcdNaturezaNegocio.Description = lsDescricaoNatureza
            modRotinas.SendKeys("{TAB}", False)
        End If

    End Sub
    ''' <summary>
    ''' Same flow for the system-code field; the TAB triggers mskCdNaturezaSistema_Leave, which
    ''' validates the code and starts the search.
    ''' </summary>
    Private Sub mskCdNaturezaSistema_ButtonClick() Handles mskCdNaturezaSistema.ButtonClick

        Dim lsCodigoNatureza As String = ""
        Dim lsDescricaoNatureza As String = ""

        mskCdNaturezaSistema.Text = ""

        Dim liIdNaturezaSistema As Integer = 0

        If funConsultaNaturezaSistema(lsCodigoNatureza, lsDescricaoNatureza, liIdNaturezaSistema) Then
            mskCdNaturezaSistema.Text = lsCodigoNatureza
            mskCdNaturezaSistema.Description = lsDescricaoNatureza
            modRotinas.SendKeys("{TAB}", False)
        End If

    End Sub
    ''' <summary>
    ''' Sends the check to the expense or revenue routine according to the type combo.
    ''' </summary>
    Private Sub mskCdNaturezaSistema_Leave() Handles mskCdNaturezaSistema.Leave

        If supValidaCampo(mskCdNaturezaSistema) Then
            If fugRetornaValorCombo(cboTipoNatureza) = enuTipoNatureza.enuDespesa Then
                Call subVerificaNaturezaDespesaSistema()
            Else
                Call subVerificaNaturezaReceitaSistema()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Opens the external lookup for the current origin and type, using the month of
    ''' glbDtMovimento. Returns True only when a row is chosen. The chosen code is unmasked before
    ''' being returned. The ByRef outputs are left unchanged when nothing is chosen.
    ''' </summary>
    Private Function funConsultaNaturezaNegocio(ByRef parCodigoNatureza As String,
                                                ByRef parDescricao As String,
                                                Optional ByRef parIdNatureza As Integer = 0) As Boolean

        Dim liTamMascara As Short

        Dim liIdNatureza As Integer = parIdNatureza
        Dim lsCodigoNatureza As String = ""
        Dim lsDescricaoNatureza As String = ""

        funConsultaNaturezaNegocio = False

        If fugConsultaNaturezaExterna(glfOrigemFormulario, True, fugRetornaValorCombo(cboTipoNatureza), Month(VariaveisGlobais.glbDtMovimento), lsCodigoNatureza, lsDescricaoNatureza, liIdNatureza) Then

            ' liTamMascara is never assigned, so it is passed as 0.
            parCodigoNatureza = supTiraMascara(lsCodigoNatureza, liTamMascara)
            parDescricao = lsDescricaoNatureza
            parIdNatureza = liIdNatureza
            funConsultaNaturezaNegocio = True

        End If

    End Function

    ''' <summary>
    ''' Opens a single-selection lookup of the entity's expense or revenue codes, effective on the
    ''' first day of the exercise year. On a selection it fills the unmasked code, description and
    ''' id, clears glbItemSelect and returns True. Exit Try then skips the False assignment. A
    ''' cancelled lookup returns False. An exception shows a translated message and leaves the
    ''' result False.
    ''' </summary>
    Private Function funConsultaNaturezaSistema(ByRef parCodigoNatureza As String,
                                                ByRef parDescricao As String,
                                                Optional ByRef parIdNatureza As Integer = 0) As Boolean
        Try

            Dim loConsulta As New clsConsulta
            ' Day and month are both 1, so the date reads the same whichever day/month order the
            ' culture uses.
            loConsulta.DataVigencia = CDate("01/01/" & glbExercicio)
            loConsulta.SelecaoMultipla = False

            If fugRetornaValorCombo(cboTipoNatureza) = enuTipoNatureza.enuDespesa Then
                loConsulta.Tipo = enuTipoConsulta.NaturezaDespesa
                If loConsulta.Consultar(0) Then

                    parCodigoNatureza = supTiraMascara(loConsulta.Registros.FieldByName("cdNaturezaDespesa").AsString, 0)
                    parDescricao = loConsulta.Registros.FieldByName("dsNaturezaDespesa").AsString
                    parIdNatureza = loConsulta.Registros.FieldByName("idNaturezaDespesa").AsInteger

                    glbItemSelect = VB6VariantMethods.Null6
                    funConsultaNaturezaSistema = True
                    Exit Try

                End If
            Else
                loConsulta.Tipo = enuTipoConsulta.NaturezaReceita
                If loConsulta.Consultar(0) Then
                    parCodigoNatureza = supTiraMascara(loConsulta.Registros.FieldByName("cdNaturezaReceita").AsString, 0)
                    parDescricao = loConsulta.Registros.FieldByName("dsNaturezaReceita").AsString
                    parIdNatureza = loConsulta.Registros.FieldByName("idNaturezaReceita").AsInteger

                    glbItemSelect = VB6VariantMethods.Null6
                    funConsultaNaturezaSistema = True
                    Exit Try

                End If
            End If

            loConsulta = Nothing

            funConsultaNaturezaSistema = False

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Checks a typed revenue code. The relationship service formats it for the first month of the
    ''' bimester, origin and relationship type, and NaturezaServico must accept it. A found code
    ''' fills the field and description and runs the search. A valid code with no relationship
    ''' record shows a message, clears the grid and description, and returns to tab 0 and the field.
    ''' A code rejected by EhNaturezaValida does nothing.
    ''' </summary>
    Private Sub subVerificaNaturezaReceitaSistema()

        Dim loNaturezaSistemaRelacao As New NaturezaReceitaSistemaSrv
        Dim loNaturezaSistema As NaturezaReceitaSistema
        Dim loNaturezaServico As New NaturezaServico

        If Trim$(mskCdNaturezaSistema.Text) <> "" Then

            Call loNaturezaSistemaRelacao.Inicializar(ObterPrimeiroMesBimestre(CType(fugRetornaValorCombo(cboDtBimestreReferencia), enuBimestre)), glfOrigemFormulario, glfTipoRelacionamento, False)
            mskCdNaturezaSistema.Text = loNaturezaSistemaRelacao.ObterNaturezaFormatada(mskCdNaturezaSistema.Text)

            Call loNaturezaServico.Inicializar(ObterPrimeiroMesBimestre(CType(fugRetornaValorCombo(cboDtBimestreReferencia), enuBimestre)), glfOrigemFormulario)

            If loNaturezaServico.EhNaturezaValida(mskCdNaturezaSistema.Text) Then

                If loNaturezaSistemaRelacao.ObterNaturezaPorCodigo(mskCdNaturezaSistema.Text, loNaturezaSistema) Then

                    mskCdNaturezaSistema.Text = loNaturezaSistema.Natureza.CodigoNatureza
                    mskCdNaturezaSistema.Description = loNaturezaSistema.Natureza.Descricao

                    Call cmdBusca_Click()

                Else
                    supSMsgBox("Natureza de receita não encontrada para esta operação.", vbInformation)

                    Call subLimpaGrid()
                    mskCdNaturezaSistema.Description = ""
                    TabPrincipal.Tab = 0
                    supVoltaCampo(mskCdNaturezaSistema)
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Expense counterpart of the revenue check. Here the service's Inicializar result gates the
    ''' rest, and its last argument is true only when the restos-a-pagar origin is Siconfi.
    ''' </summary>
    Private Sub subVerificaNaturezaDespesaSistema()

        Dim loNaturezaDespesaSistema As NaturezaDespesaSistema
        Dim loNaturezaServico As New NaturezaServico
        Dim loDespesaSistemaSRV As New NaturezaDespesaSistemaSRV

        If Trim$(mskCdNaturezaSistema.Text) <> "" Then

            If loDespesaSistemaSRV.Inicializar(ObterPrimeiroMesBimestre(CType(fugRetornaValorCombo(cboDtBimestreReferencia), enuBimestre)),
                                           glfOrigemFormulario,
                                           glfTipoRelacionamento,
                                           glfOrigemFormularioRestosAPagar = enuOrigemRestosAPagar.enuOrigemRestosAPagar_Siconfi) Then

                mskCdNaturezaSistema.Text = loDespesaSistemaSRV.ObterNaturezaFormatada(mskCdNaturezaSistema.Text)

                Call loNaturezaServico.Inicializar(ObterPrimeiroMesBimestre(CType(fugRetornaValorCombo(cboDtBimestreReferencia), enuBimestre)),
                                                   glfOrigemFormulario)

                If loNaturezaServico.EhNaturezaValida(mskCdNaturezaSistema.Text) Then

                    If loDespesaSistemaSRV.ObterNaturezaPorCodigo(mskCdNaturezaSistema.Text, loNaturezaDespesaSistema) Then

                        mskCdNaturezaSistema.Text = loNaturezaDespesaSistema.Natureza.CodigoNatureza
                        mskCdNaturezaSistema.Description = loNaturezaDespesaSistema.Natureza.Descricao

                        Call cmdBusca_Click()

                    Else

                        supSMsgBox("Natureza de despesa não encontrada para esta operação.", vbInformation)

                        Call subLimpaGrid()
                        mskCdNaturezaSistema.Description = ""
                        TabPrincipal.Tab = 0
                        supVoltaCampo(mskCdNaturezaSistema)

                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Menu item 0 jumps to the linked-codes tab for the selected row: it copies the row's negócio
    ''' code and runs the field's Leave handler to load the list. Focus then moves to the linked
    ''' grid.
    ''' </summary>
    Private Sub trgRelacionamentoEntidade_ItemMenuClick(ByVal ItemMenu As Short) Handles trgRelacionamentoEntidade.ItemMenuClick

        If ItemMenu = 0 Then


            TabPrincipal.Tab = 1
            mskcdNaturezaNegocio.Text = glfGridRelacionamentoEntidade.Dados.FieldByName("cdNaturezaNegocio").AsString
            Call mskcdNaturezaNegocio_Leave()
            supVoltaCampo(trgRelecionamentosEfetuados)

        End If
    End Sub

    ''' <summary>
    ''' Clears the linked grid and description first, so a blank, invalid or unknown code leaves an
    ''' empty list. A valid, found code shows its description and starts the linked-codes search.
    ''' </summary>
    Private Sub mskcdNaturezaNegocio_Leave() Handles mskcdNaturezaNegocio.Leave

        Dim loNaturezaNegocio As INaturezaNegocio
        Dim lsCodigoBaseOrigem As String

        If supValidaCampo(mskcdNaturezaNegocio) Then

            lsCodigoBaseOrigem = ""

            Dim loNaturezaServico As New NaturezaServico

            Call subLimpaGridEfetuados()
            mskcdNaturezaNegocio.Description = ""


            If Trim$(mskcdNaturezaNegocio.Text) <> "" Then

                ' Loads the services for the current type so glfNaturezaNegocioServico formats and
                ' finds the code in the matching set.
                Call subCarregaServicosPorTipoNatureza(CType(fugRetornaValorCombo(cboTipoNatureza), enuTipoNatureza))
                mskcdNaturezaNegocio.Text = glfNaturezaNegocioServico.ObterNaturezaFormatada(VB6SpecialMethods.ByVal6(mskcdNaturezaNegocio.Text))

                Call loNaturezaServico.Inicializar(ObterPrimeiroMesBimestre(CType(fugRetornaValorCombo(cboDtBimestreReferencia), enuBimestre)), glfOrigemFormulario)

                If loNaturezaServico.EhNaturezaValida(mskcdNaturezaNegocio.Text) Then

                    If glfNaturezaNegocioServico.ObterNaturezaPorCodigo(mskcdNaturezaNegocio.Text, loNaturezaNegocio, lsCodigoBaseOrigem, False) Then

                        mskcdNaturezaNegocio.Description = loNaturezaNegocio.Natureza.Descricao

                        cmdConsultaVinculadasNegocio_Click()

                    End If
                End If
            End If

            ' The service is created on each exit from the field and released here.
            loNaturezaServico = Nothing

        End If

    End Sub

    ''' <summary>
    ''' Opening tab 1 puts focus on the negócio code field.
    ''' </summary>
    Private Sub tabPrincipal_Click(ByRef PreviousTab As Short) Handles TabPrincipal.Click

        If (TabPrincipal.Tab = 1) Then
            supVoltaCampo(mskcdNaturezaNegocio)
        End If

    End Sub

    ''' <summary>
    ''' Shows the full cell text as a tooltip only for the two description columns, which may be
    ''' wider than the cell.
    ''' </summary>
    Private Sub trgRelacionamentoEntidade_FetchToolTip(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnText As String, ByRef Value As String) Handles trgRelacionamentoEntidade.FetchToolTip

        If (glfGridRelacionamentoEntidade.IndiceColuna("dsConta") = Col OrElse glfGridRelacionamentoEntidade.IndiceColuna("dsNaturezaNegocio") = Col) Then

            Value = ColumnText

        End If


    End Sub

    ''' <summary>
    ''' Picks each row's colours while the grid draws. Rows with idOrigem 2 in normal status get
    ''' their own colours. On Siconfi, rows with movement get a different background and foreground.
    ''' On Siops revenue, system codes of type "S" get a distinct foreground. The data index is
    ''' moved to the drawn row and is not restored here.
    ''' </summary>
    Private Sub trgRelacionamentoEntidade_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal NotUsed As Short, ByVal Row As Integer, ByVal Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles trgRelacionamentoEntidade.FetchAttributes

        Dim loNaturezaSistema As INaturezaNegocio

        glfGridRelacionamentoEntidade.Dados.Index = Row

        If glfGridRelacionamentoEntidade.Dados.FieldByName("idOrigem").AsInteger = 2 AndAlso Status = SUControls.SUGridCellStatusFlags.GridNothingStatus Then
            BgColor = CInt(&H80000005)
            FgColor = CInt(&H8000000D)
        End If

        Select Case glfOrigemFormulario

            Case enuOrigemNatureza.Siconfi

                If CBool(glfGridRelacionamentoEntidade.Dados.FieldByName("PossuiMovimento").AsBoolean) Then

                    BgColor = CInt(&H80000003)

                    ' A row already given the idOrigem 2 foreground keeps it; only the background
                    ' changes.
                    If FgColor <> CInt(&H8000000D) Then
                        FgColor = CInt(&H80000013)
                    End If
                End If

            Case enuOrigemNatureza.Siops
                'BUG#84962 - NATUREZA DE DESPESA DO SIOPS, NAO DEVE PODER RELACIONAR COM NATUREZA S.
                'Permite relacionar com natureza S somente na origem de despesa
                If fugRetornaValorCombo(cboTipoNatureza) = enuTipoNatureza.enuReceita Then

                    ' The system nature is found by the row's idNaturezaSistema as a trimmed
                    ' string key, as in the cell validation.
                    loNaturezaSistema = CType(glfNaturezasSistemaCollection.Item(Trim$(CStr(glfGridRelacionamentoEntidade.Dados.FieldByName("idNaturezaSistema").Value))), INaturezaNegocio)

                    If loNaturezaSistema.Natureza.Tipo = "S" Then
                        FgColor = CInt(&H80000011)
                    End If
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Saving happens only when the integrity check returns True.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        If subVerificaIntegridade() Then subGravar()

    End Sub
End Class
