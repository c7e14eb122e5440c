' Event handlers for a document-entry form tied to an empenho. They fill item descriptions,
' validate the gestora unit and check CPF/CGC numbers. Each item-code field has a button that
' opens the table lookup. The chosen code comes back through glbItemSelect, and a simulated TAB
' then fires the field's Leave handler. That handler looks the code up in ItemPadrao (CP
' database). If the code is empty or unknown, it instead joins the empenho's item text from
' ItensEmpenho (Mvto database), capped at 120 characters. All handlers share glbSQL, and the item
' handlers also share the form field locDescricao, so each one resets it before building a new
' description.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary

Partial Public Class frmDocumentosEmpenhoFENRETEC
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Two stages. If a code is typed, the standard description from ItemPadrao wins and the method
    ''' returns. An unknown code is reported and cleared, and control falls through to the empenho
    ''' fallback, which runs only when txtDescricaoDoc is still empty.
    ''' </summary>
    Private Sub mskCdItemDoc_Leave() Handles mskCdItemDoc.Leave

        ' locDescricao is a form field shared by all the item Leave handlers; without this reset,
        ' text left by a previous field would be prepended to this one.
        locDescricao = ""
        Dim rdoTemp As DAORecordset

        If mskCdItemDoc.Text <> "" Then

            glbSQL = "SELECT dsItemPadrao1 FROM ItemPadrao"
            ' Val keeps the query numeric without quotes: "12a" becomes 12, and letters-only text
            ' becomes 0, which matches no normal code.
            glbSQL = glbSQL + " WHERE cdItemPadrao = " & Val(mskCdItemDoc.Text)

            ' If the recordset cannot be opened, only the mouse pointer is restored; the
            ' description is left untouched and the fallback is skipped.
            If Not supCreateRecordset(glbSQL, 0,
                                      glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Snapshot, glbPlataforma, rdoTemp) Then

                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub

            End If

            If Not rdoTemp.EOF Then

                ' Descriptions longer than the box are cut: a 150-character dsItemPadrao1 becomes
                ' its first 120 characters.
                txtDescricaoDoc.Text = Strings.Left(rdoTemp("dsItemPadrao1").Value, 120)

                rdoTemp.Close()
                ' Returning here skips the ItensEmpenho fallback, so a found standard item always
                ' takes priority.
                Exit Sub

            Else

                supSMsgBox("Item Padrao não cadastrado!", MsgBoxStyle.Exclamation)
                ' Clearing the code after the warning lets the fallback below fill the description
                ' from the empenho itself.
                mskCdItemDoc.Text = ""

                rdoTemp.Close()

            End If

        End If

        ' Reached with no code typed or after an unknown code; text already present in the box
        ' (typed or from earlier) is kept as is.
        If txtDescricaoDoc.Text = "" Then

            glbSQL = "SELECT dsItem FROM ItensEmpenho"
            ' Single quotes are doubled so the number stays inside the SQL literal: A'B is sent as
            ' 'A''B'.
            glbSQL = glbSQL + " WHERE nrEmpenho = '" & Replace(glbNrEmpenho, "'", "''") & "'"
            glbSQL = glbSQL + " AND dtAnoEmissao = " & Val(CType(lblAno, VB6Label).Caption)
            glbSQL = glbSQL + " AND idempenho = 1 and idItem = 1"

            ' The sub-empenho sequence comes from the global glbSequenciaSubEmpenho here, not from
            ' a field on the form.
            glbSQL = glbSQL + " AND nrSequenciaSubEmpenho = " & glbSequenciaSubEmpenho
            glbSQL = glbSQL + " AND cdUnidadeGestora = " & Val(mskcdUG.Text)

            ' Item rows live in the movement database (glbDatabaseMvto), unlike ItemPadrao, which
            ' is read from the CP database.
            If Not supCreateRecordset(glbSQL, 0,
                                      glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, rdoTemp) Then

                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub

            End If

            If Not rdoTemp.EOF Then

                Do While Not rdoTemp.EOF

                    ' Rows are trimmed and joined with no separator, so "ABC " and " DEF" give
                    ' "ABCDEF".
                    locDescricao = locDescricao & Trim(rdoTemp("dsItem").Value)

                    ' Reading stops once the text reaches 120 characters. With rows of 50, 50 and
                    ' 50 characters, the loop exits after the third (150), and Left below cuts it
                    ' to 120.
                    If VB6Methods.Len6(locDescricao) >= 120 Then
                        Exit Do
                    End If

                    rdoTemp.MoveNext()

                Loop

            End If

            ' With no matching rows locDescricao is still empty, so the box ends up empty.
            txtDescricaoDoc.Text = Strings.Left(locDescricao, 120)

            rdoTemp.Close()

        End If


    End Sub


    ''' <summary>
    ''' LocControle is held at -1 only while the lookup dialog is open. A selected code is copied in
    ''' and glbItemSelect is reset so a later check does not reuse it. The TAB keystroke then moves
    ''' focus and fires mskCdItemFolha_Leave, which does the description lookup.
    ''' </summary>
    Private Sub mskCdItemFolha_ButtonClick() Handles mskCdItemFolha.ButtonClick

        LocControle = -1

        modConsultaTabela.funConsultaTabela("ItemPadrao", True)

        LocControle = 0

        If glbItemSelect <> "" Then

            mskCdItemFolha.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6

            modRotinas.SendKeys("{TAB}", False)
        End If

    End Sub

    ''' <summary>
    ''' Same two-stage lookup as mskCdItemDoc_Leave, writing to txtDescricaoFolha; the fallback also
    ''' takes the sequence from glbSequenciaSubEmpenho.
    ''' </summary>
    Private Sub mskCdItemFolha_Leave() Handles mskCdItemFolha.Leave

        locDescricao = ""
        Dim rdoTemp As DAORecordset

        If mskCdItemFolha.Text <> "" Then

            glbSQL = "SELECT dsItemPadrao1 FROM ItemPadrao"
            glbSQL = glbSQL + " WHERE cdItemPadrao = " & Val(mskCdItemFolha.Text)

            If Not supCreateRecordset(glbSQL, 0,
                                      glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Snapshot, glbPlataforma, rdoTemp) Then

                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub

            End If

            If Not rdoTemp.EOF Then

                txtDescricaoFolha.Text = Strings.Left(rdoTemp("dsItemPadrao1").Value, 120)

                rdoTemp.Close()
                Exit Sub

            Else

                supSMsgBox("Item Padrao não cadastrado!", MsgBoxStyle.Exclamation)
                mskCdItemFolha.Text = ""

                rdoTemp.Close()

            End If

        End If

        If txtDescricaoFolha.Text = "" Then

            glbSQL = "SELECT dsItem FROM ItensEmpenho"
            glbSQL = glbSQL + " WHERE nrEmpenho = '" & Replace(glbNrEmpenho, "'", "''") & "'"
            glbSQL = glbSQL + " AND dtAnoEmissao = " & Val(CType(lblAno, VB6Label).Caption)
            glbSQL = glbSQL + " AND idempenho = 1 And idItem = 1"

            glbSQL = glbSQL + " AND nrSequenciaSubEmpenho = " & glbSequenciaSubEmpenho
            glbSQL = glbSQL + " AND cdUnidadeGestora = " & Val(mskcdUG.Text)

            If Not supCreateRecordset(glbSQL, 0,
                                      glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, rdoTemp) Then

                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub

            End If

            If Not rdoTemp.EOF Then

                Do While Not rdoTemp.EOF

                    locDescricao = locDescricao & Trim(rdoTemp("dsItem").Value)

                    If VB6Methods.Len6(locDescricao) >= 120 Then
                        Exit Do
                    End If

                    rdoTemp.MoveNext()

                Loop

            End If

            txtDescricaoFolha.Text = Strings.Left(locDescricao, 120)

            rdoTemp.Close()

        End If


    End Sub

    ''' <summary>
    ''' Same lookup-button flow as mskCdItemFolha_ButtonClick; the TAB ends in mskCdItemNota_Leave.
    ''' </summary>
    Private Sub mskCdItemNota_ButtonClick() Handles mskCdItemNota.ButtonClick

        LocControle = -1

        modConsultaTabela.funConsultaTabela("ItemPadrao", True)

        LocControle = 0

        If glbItemSelect <> "" Then

            mskCdItemNota.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6

            modRotinas.SendKeys("{TAB}", False)
        End If

    End Sub

    ''' <summary>
    ''' Same two-stage lookup as mskCdItemDoc_Leave, writing to txtDescricaoNota.
    ''' </summary>
    Private Sub mskCdItemNota_Leave() Handles mskCdItemNota.Leave

        locDescricao = ""
        Dim rdoTemp As DAORecordset

        If mskCdItemNota.Text <> "" Then

            glbSQL = "SELECT dsItemPadrao1 FROM ItemPadrao"
            glbSQL = glbSQL + " WHERE cdItemPadrao = " & Val(mskCdItemNota.Text)

            If Not supCreateRecordset(glbSQL, 0,
                                      glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Snapshot, glbPlataforma, rdoTemp) Then

                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub

            End If

            If Not rdoTemp.EOF Then

                txtDescricaoNota.Text = Strings.Left(rdoTemp("dsItemPadrao1").Value, 120)

                rdoTemp.Close()
                Exit Sub

            Else

                supSMsgBox("Item Padrao não cadastrado!", MsgBoxStyle.Exclamation)
                mskCdItemNota.Text = ""

                rdoTemp.Close()

            End If

        End If

        If txtDescricaoNota.Text = "" Then

            glbSQL = "SELECT dsItem FROM ItensEmpenho"
            glbSQL = glbSQL + " WHERE nrEmpenho = '" & Replace(glbNrEmpenho, "'", "''") & "'"
            glbSQL = glbSQL + " AND dtAnoEmissao = " & Val(CType(lblAno, VB6Label).Caption)
            glbSQL = glbSQL + " AND idempenho = 1 And idItem = 1"

            ' Unlike the other three item handlers, this one takes the sub-empenho sequence from
            ' the mskSubEmpenho field on the form.
            glbSQL = glbSQL + " AND nrSequenciaSubEmpenho = " & Val(mskSubEmpenho.Text)
            glbSQL = glbSQL + " AND cdUnidadeGestora = " & Val(mskcdUG.Text)

            If Not supCreateRecordset(glbSQL, 0,
                                      glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, rdoTemp) Then

                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub

            End If

            If Not rdoTemp.EOF Then

                Do While Not rdoTemp.EOF

                    locDescricao = locDescricao & Trim(rdoTemp("dsItem").Value)

                    If VB6Methods.Len6(locDescricao) >= 120 Then
                        Exit Do
                    End If

                    rdoTemp.MoveNext()

                Loop

            End If

            txtDescricaoNota.Text = Strings.Left(locDescricao, 120)

            rdoTemp.Close()

        End If

    End Sub

    ''' <summary>
    ''' Same lookup-button flow as mskCdItemFolha_ButtonClick; the TAB ends in
    ''' mskCdItemRecibo_Leave.
    ''' </summary>
    Private Sub mskCdItemRecibo_ButtonClick() Handles mskCdItemRecibo.ButtonClick

        LocControle = -1

        modConsultaTabela.funConsultaTabela("ItemPadrao", True)

        LocControle = 0

        If glbItemSelect <> "" Then

            mskCdItemRecibo.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6

            modRotinas.SendKeys("{TAB}", False)
        End If

    End Sub

    ''' <summary>
    ''' Same two-stage lookup as mskCdItemDoc_Leave, writing to txtDescricaoRecibo and using
    ''' glbSequenciaSubEmpenho in the fallback.
    ''' </summary>
    Private Sub mskCdItemRecibo_Leave() Handles mskCdItemRecibo.Leave

        locDescricao = ""
        Dim rdoTemp As DAORecordset

        If mskCdItemRecibo.Text <> "" Then

            glbSQL = "SELECT dsItemPadrao1 FROM ItemPadrao"
            glbSQL = glbSQL + " WHERE cdItemPadrao = " & Val(mskCdItemRecibo.Text)

            If Not supCreateRecordset(glbSQL, 0,
                                      glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Snapshot, glbPlataforma, rdoTemp) Then

                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub

            End If

            If Not rdoTemp.EOF Then

                txtDescricaoRecibo.Text = Strings.Left(rdoTemp("dsItemPadrao1").Value, 120)

                rdoTemp.Close()
                Exit Sub

            Else

                supSMsgBox("Item Padrao não cadastrado!", MsgBoxStyle.Exclamation)
                mskCdItemRecibo.Text = ""

                rdoTemp.Close()

            End If

        End If

        If txtDescricaoRecibo.Text = "" Then

            glbSQL = "SELECT dsItem FROM ItensEmpenho"
            glbSQL = glbSQL + " WHERE nrEmpenho = '" & Replace(glbNrEmpenho, "'", "''") & "'"
            glbSQL = glbSQL + " AND dtAnoEmissao = " & Val(CType(lblAno, VB6Label).Caption)
            glbSQL = glbSQL + " AND idempenho = 1 And idItem = 1"

            glbSQL = glbSQL + " AND nrSequenciaSubEmpenho = " & glbSequenciaSubEmpenho
            glbSQL = glbSQL + " AND cdUnidadeGestora = " & Val(mskcdUG.Text)

            If Not supCreateRecordset(glbSQL, 0,
                                      glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, rdoTemp) Then

                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub

            End If

            If Not rdoTemp.EOF Then

                Do While Not rdoTemp.EOF

                    locDescricao = locDescricao & Trim(rdoTemp("dsItem").Value)

                    If VB6Methods.Len6(locDescricao) >= 120 Then
                        Exit Do
                    End If

                    rdoTemp.MoveNext()

                Loop

            End If

            txtDescricaoRecibo.Text = Strings.Left(locDescricao, 120)

            rdoTemp.Close()

        End If


    End Sub

    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick
        ' glbPermissaoUG = 9999 opens the list to all units below 9998; any other value limits it
        ' to that single unit. glbWhere is the filter the lookup reads.
        If glbPermissaoUG = 9999 Then
            ' When glbTipoInstituicao is 1, only units with idFormaContabilizacao = 1 are listed
            ' (code 0 is always allowed); other institution types just exclude 9998 and above.
            If glbTipoInstituicao = 1 Then
                glbWhere = "(cdUnidadeGestora < 9998 And cdUnidadeGestora <> 0 And idFormaContabilizacao = 1) or cdUnidadeGestora = 0 "
            Else
                glbWhere = "cdUnidadeGestora < 9998"
            End If
        Else
            glbWhere = " cdUnidadeGestora = " & glbPermissaoUG & " "
        End If

        modConsultaTabela.funConsultaTabela("UnidadeGestora", True)
        mskcdUG.Enabled = True
        ' The field is cleared before checking the result, so cancelling the lookup leaves it
        ' empty rather than keeping the old code.
        mskcdUG.Text = ""
        If glbItemSelect <> "" Then
            mskcdUG.Text = glbItemSelect
            ' The code is zero-padded to four digits, so 5 is shown as 0005.
            mskcdUG.Text = VB6Methods.Format6(mskcdUG.Text, "0000", 0, 0)
            glbItemSelect = VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)
        End If

    End Sub

    ''' <summary>
    ''' Validation order: default and format, upper limit, existence in UnidadeGestora,
    ''' contabilization form, user permission, and finally the blocked-movement check for the month.
    ''' Each failure shows a message and sends focus back with supVoltaCampo.
    ''' </summary>
    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave
        Dim rdoTemp As DAORecordset
        If supValidaCampo(mskcdUG) Then
            If Trim(mskcdUG.Text) = "" Then
                ' A blank field takes the creation unit glbCdUgCriacao as its default before being
                ' validated like a typed code.
                mskcdUG.Text = glbCdUgCriacao
            End If
            mskcdUG.Text = VB6Methods.Format6(Val(mskcdUG.Text), "0000", 0, 0)
            ' Codes above 9990 are rejected before any query: 9995 fails here, while 9990 goes on
            ' to the table check.
            If Val(mskcdUG.Text) > 9990 Then
                supSMsgBox("Unidade gestora inválida!", MsgBoxStyle.Information)
                supVoltaCampo(mskcdUG)
                Exit Sub
            End If
            glbSQL = "SELECT * FROM UnidadeGestora"
            glbSQL = glbSQL + " WHERE cdUnidadeGestora = " & Val(mskcdUG.Text)
            If (Not supCreateRecordset(glbSQL, 0,
                                       glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, rdoTemp)) = 0 Then
                If rdoTemp.EOF Then
                    supSMsgBox("Unidade Gestora não cadastrada!", MsgBoxStyle.Information)
                    rdoTemp.Close()
                    supVoltaCampo(mskcdUG)
                    Exit Sub
                Else
                    ' The label and glbcdUGArgumento are set as soon as the unit is found, before
                    ' the contabilization and permission checks run.
                    CType(lbldsUnidadeGestora, VB6Label).Caption = rdoTemp("dsUnidadeGestora").Value
                    glbcdUGArgumento = Val(mskcdUG.Text)
                    ' For institution type 1, a unit whose idFormaContabilizacao is not 1 is
                    ' refused even though it exists.
                    If glbTipoInstituicao = 1 And rdoTemp("idFormaContabilizacao").Value <> 1 Then
                        supSMsgBox("Unidade Gestora com processamento descentralizado ou autônomo, não poderá ser usada!", MsgBoxStyle.Information)
                        rdoTemp.Close()
                        supVoltaCampo(mskcdUG)
                        Exit Sub
                    End If
                    rdoTemp.Close()
                    ' Users limited to a single unit may only enter that unit's code; 9999 skips
                    ' this check.
                    If glbPermissaoUG <> 9999 Then
                        If Val(mskcdUG.Text) <> glbPermissaoUG Then
                            supSMsgBox("Unidade Gestora não Autorizada para este Usuário!", MsgBoxStyle.Information)
                            supVoltaCampo(mskcdUG)
                            Exit Sub
                        End If
                    End If
                    ' The blocked-movement check runs only once a month has been entered. Its
                    ' result is kept in locMvtoBloqueado, and focus goes back to the month only
                    ' when locPeloMenu is set and the result is "1".
                    If Val(mskMes.Text) > 0 Then
                        locMvtoBloqueado.Value = funMovimentoBloqueado(Val(mskcdUG.Text), Val(mskMes.Text))
                        If locPeloMenu And (locMvtoBloqueado.Value = "1") Then
                            supVoltaCampo(mskMes)
                            Exit Sub
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub mskCgcBilhete_Leave() Handles mskCgcBilhete.Leave
        mskCgcBilhete.Text = mskCgcBilhete.Text
        ' A value that is all zeros (Val gives 0) is treated as not entered and cleared, so it is
        ' never checked as a CGC.
        If Val(mskCgcBilhete.Text) = 0 Then
            mskCgcBilhete.Text = ""
        End If
        ' Validation is skipped when focus has moved to the tab strip or to one of the listed
        ' document fields, so switching tabs or document type does not trap the user in this
        ' field.
        If Not Me.ActiveControl6 Is picTabs Then
            If Not Me.ActiveControl6 Is txtnrNota And Not Me.ActiveControl6 Is txtRecibo And Not Me.ActiveControl6 Is txtBilhete And Not Me.ActiveControl6 Is mskAnoFolha And Not Me.ActiveControl6 Is txtMatriculaDiaria And Not Me.ActiveControl6 Is txtDocumento Then
                If supValidaCampo(mskCgcBilhete) Then
                    If supCampoPreenchido(mskCgcBilhete) Then
                        If Trim(mskCgcBilhete.Text) <> "" Then
                            ' The mask is set to the CGC format just before supValidaCGC reads the
                            ' field.
                            mskCgcBilhete.Mask = "00000000/0000-00"  ' CGC
                            If Not supValidaCGC(mskCgcBilhete) Then
                                supSMsgBox("CGC inválido!", MsgBoxStyle.Critical)
                                supVoltaCampo(mskCgcBilhete)
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Which check runs depends on mskTipoCredorDoc: "1" checks a CPF and "2" a CGC; any other type
    ''' leaves the number unchecked.
    ''' </summary>
    Private Sub mskCgcDoc_Leave() Handles mskCgcDoc.Leave
        mskCgcDoc.Text = mskCgcDoc.Text
        If Val(mskCgcDoc.Text) = 0 Then
            mskCgcDoc.Text = ""
        End If
        If Not Me.ActiveControl6 Is picTabs Then
            ' mskTipoCredorDoc is also exempt, so the user can go back and change the creditor
            ' type without the number being validated first.
            If Not Me.ActiveControl6 Is mskTipoCredorDoc And Not Me.ActiveControl6 Is txtnrNota And Not Me.ActiveControl6 Is txtRecibo And Not Me.ActiveControl6 Is txtBilhete And Not Me.ActiveControl6 Is mskAnoFolha And Not Me.ActiveControl6 Is txtMatriculaDiaria And Not Me.ActiveControl6 Is txtDocumento Then
                If supCampoPreenchido(mskCgcDoc) Then
                    If Trim(mskCgcDoc.Text) <> "" Then
                        If mskTipoCredorDoc.Text = "1" Then
                            If supValidaCampo(mskCgcDoc) Then
                                mskCgcDoc.Mask = "000000000-00"  ' CPF
                                If Not supValidaCPF(mskCgcDoc) Then
                                    supSMsgBox("CPF inválido!", MsgBoxStyle.Critical)
                                    supVoltaCampo(mskCgcDoc)
                                    Exit Sub
                                End If
                            End If
                        ElseIf mskTipoCredorDoc.Text = "2" Then
                            If supValidaCampo(mskCgcDoc) Then
                                mskCgcDoc.Mask = "00000000/0000-00"  ' CGC
                                If Not supValidaCGC(mskCgcDoc) Then
                                    supSMsgBox("CGC inválido!", MsgBoxStyle.Critical)
                                    supVoltaCampo(mskCgcDoc)
                                    Exit Sub
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same flow as mskCgcDoc_Leave, with the type read from mskTipoCredorNota; the tab-strip and
    ''' document-field exemptions are the same as for the bilhete field.
    ''' </summary>
    Private Sub mskCgcNota_Leave() Handles mskCgcNota.Leave
        mskCgcNota.Text = mskCgcNota.Text
        If Val(mskCgcNota.Text) = 0 Then
            mskCgcNota.Text = ""
        End If
        If Not Me.ActiveControl6 Is picTabs Then
            If Not Me.ActiveControl6 Is txtnrNota And Not Me.ActiveControl6 Is txtRecibo And Not Me.ActiveControl6 Is txtBilhete And Not Me.ActiveControl6 Is mskAnoFolha And Not Me.ActiveControl6 Is txtMatriculaDiaria And Not Me.ActiveControl6 Is txtDocumento Then
                If supValidaCampo(mskCgcNota) Then
                    If supCampoPreenchido(mskCgcNota) Then
                        If Trim(mskCgcNota.Text) <> "" Then
                            If mskTipoCredorNota.Text = "1" Then
                                If supValidaCampo(mskCgcNota) Then
                                    mskCgcNota.Mask = "000000000-00"  ' CPF
                                    If Not supValidaCPF(mskCgcNota) Then
                                        supSMsgBox("CPF inválido!", MsgBoxStyle.Critical)
                                        supVoltaCampo(mskCgcNota)
                                        Exit Sub
                                    End If
                                End If
                            ElseIf mskTipoCredorNota.Text = "2" Then
                                If supValidaCampo(mskCgcNota) Then
                                    mskCgcNota.Mask = "00000000/0000-00"  ' CGC
                                    If Not supValidaCGC(mskCgcNota) Then
                                        supSMsgBox("CGC inválido!", MsgBoxStyle.Critical)
                                        supVoltaCampo(mskCgcNota)
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Here the zero-clearing runs only after the exemption checks and only when supCampoPreenchido
    ''' passes; the other CGC fields clear first. The CPF/CGC choice comes from mskTipoFornecedor,
    ''' which is also exempt.
    ''' </summary>
    Private Sub mskCgcRecibo_Leave() Handles mskCgcRecibo.Leave
        If Not Me.ActiveControl6 Is picTabs Then
            If Not Me.ActiveControl6 Is mskTipoFornecedor And Not Me.ActiveControl6 Is txtnrNota And Not Me.ActiveControl6 Is txtRecibo And Not Me.ActiveControl6 Is txtBilhete And Not Me.ActiveControl6 Is mskAnoFolha And Not Me.ActiveControl6 Is txtMatriculaDiaria And Not Me.ActiveControl6 Is txtDocumento Then
                If supCampoPreenchido(mskCgcRecibo) Then
                    mskCgcRecibo.Text = mskCgcRecibo.Text
                    If Val(mskCgcRecibo.Text) = 0 Then
                        mskCgcRecibo.Text = ""
                    End If
                    If Trim(mskCgcRecibo.Text) <> "" Then
                        ' "1" applies the CPF mask and check and "2" the CGC ones; any other
                        ' supplier type leaves the number as typed.
                        If mskTipoFornecedor.Text = "1" Then
                            If supValidaCampo(mskCgcRecibo) Then
                                mskCgcRecibo.Mask = "000000000-00"  ' CPF
                                If Not supValidaCPF(mskCgcRecibo) Then
                                    supSMsgBox("CPF inválido!", MsgBoxStyle.Critical)
                                    supVoltaCampo(mskCgcRecibo)
                                    Exit Sub
                                End If

                            End If
                        ElseIf mskTipoFornecedor.Text = "2" Then
                            If supValidaCampo(mskCgcRecibo) Then
                                mskCgcRecibo.Mask = "00000000/0000-00"  ' CGC
                                If Not supValidaCGC(mskCgcRecibo) Then
                                    supSMsgBox("CGC inválido!", MsgBoxStyle.Critical)
                                    supVoltaCampo(mskCgcRecibo)
                                    Exit Sub
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

End Class
