' Maintains the TipoEfetividade table through a form controller. It loads a record by typed code,
' by lookup or by first/previous/next/last navigation, then inserts, updates, deletes or prints
' the rows. Every load path fills the fields and then calls AdicionaLista, which rebuilds the type
' and motive combos from the database so that integration types and motives already taken by other
' records are left out. The flag glfInIncluir, set by Leitura and cleared by navigation, decides
' whether Grava issues an INSERT or an UPDATE. glfCdTipoIntegracao keeps the loaded integration
' type, so leaving the type combo rebuilds the motive list only when the choice changes, and each
' database write runs in a transaction followed by DeletaFiltroResultadoCod and a form reset.
Imports SULibrary
Imports System.Windows.Forms
Imports VBLibrary
Imports SUControls

Public Class clrTipoEfetividade
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Include-mode flag kept as a Short. Leitura sets it to True (-1) when the typed code has no
    ''' row and to 0 when it has one, and navigation sets it to zero. Grava inserts when it is
    ''' nonzero and updates otherwise. It starts at zero, so Grava takes the UPDATE branch until
    ''' Leitura has run for a missing code.
    ''' </summary>
    Private glfInIncluir As Short
    ''' <summary>
    ''' Integration type of the record last loaded, read from cdTipoIntegracao and reset to 0 by
    ''' Limpa_form. cboTipoMovimento_Leave compares the combo's two-digit suffix with it and
    ''' rebuilds the lists only when they differ.
    ''' </summary>
    Private glfCdTipoIntegracao As Short

    ''' <summary>
    ''' Hands the owning form to the base controller; the handlers below reach it as MyBase.Form for
    ''' the permission, focus and reset helpers.
    ''' </summary>
    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

#Region " Controls "

    ''' <summary>
    ''' Every item ends in a two-digit integration code (00, 10, ..., 90), which the code reads back
    ''' with Right(text, 2) when filtering, selecting and saving.
    ''' </summary>
    Public WithEvents cboTipoMovimento As SUControls.ISUComboBox
    ''' <summary>
    ''' Key field of the record. It is enabled while no record is loaded; Leitura and the navigation
    ''' buttons disable it, and Limpa_form enables it again.
    ''' </summary>
    Public WithEvents mskcdTipoEfetividade As SUControls.ISUMask
    ''' <summary>
    ''' Items have the form "NNNN-description". The first four characters are the motive code, which
    ''' Grava saves as cdIntegracao through Val(Mid(text, 1, 4)).
    ''' </summary>
    Public WithEvents cboMotivo As SUControls.ISUComboBox
    ''' <summary>
    ''' Its ListIndex (0 to 8) is stored directly as inTempoServico, so the item order set in
    ''' Form_Load must match the stored values; index 8 is the default.
    ''' </summary>
    Public WithEvents cboTempoServico As SUControls.ISUComboBox
    ''' <summary>
    ''' Its Checked state is read from and written to inApuracaoINSS.
    ''' </summary>
    Public WithEvents chkPadraoINSS As SUControls.ISUCheckBox
    Public WithEvents txtDsTipoEfetividade As SUControls.ISUMask
    ''' <summary>
    ''' Its Grava, Exclui and Limpa buttons are switched on and off by the handlers below, and its
    ''' Menu is passed for authorization checks and log entries.
    ''' </summary>
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents cmdFormaAnterior As SUControls.ISUCommandButton
    ''' <summary>
    ''' Sigla of the record. It is saved upper-cased, and a blank value is saved as a single space.
    ''' </summary>
    Public WithEvents txtsgTipoEfetividade As SUControls.ISUMask
    Public WithEvents cmdPrimeiroForma As SUControls.ISUCommandButton
    Public WithEvents cmdProximoForma As SUControls.ISUCommandButton
    Public WithEvents cmdUltimoForma As SUControls.ISUCommandButton
#End Region

#Region " Methods "

    ''' <summary>
    ''' Rebuilds cboTipoMovimento and cboMotivo for integration type PTipo and motive PMotivo, the
    ''' values of the record being shown. Types 10, 11, 30, 31 and 80 that another record already
    ''' uses are dropped from the type list, and the suffix of the selected type picks the source
    ''' table for the motives. Motives already used by other records of the same type are then
    ''' dropped, except PMotivo itself. Last, PMotivo is selected, or the first motive when PMotivo
    ''' is zero.
    ''' </summary>
    Private Sub AdicionaLista(ByVal PTipo As Short, ByVal PMotivo As Short)

        Dim sSQL As String

        Dim snpWork As DAORecordset
        Dim I As Short, iTop As Short

        Try
            ' The type list is refilled only for a real type; with PTipo 0 the list built in
            ' Form_Load stays as it is.
            If PTipo > 0 Then
                With cboTipoMovimento
                    .Clear()
                    .AddItem("0-Sem Integração                                                                                                         00", -1)
                    .AddItem("1-Admissão(Tempo Atual)                                                                                                  10", -1)
                    .AddItem("1-Admissão(Tempo Anterior)                                                                                               11", -1)
                    .AddItem("1-Admissão (Reversão de Licença Prêmio)                                                                                  12", -1)
                    .AddItem("1-Admissão (Adicional Requerido de Outra Empresa/Órgão)                                                                  13", -1)
                    .AddItem("1-Admissão (Redução Transferido para Outra Empresa/Órgão)                                                                14", -1)
                    .AddItem("3-Nomeação(Cargo-Contrato)                                                                                               30", -1)
                    .AddItem("3-Nomeação(Cargo-Movimento)                                                                                              31", -1)
                    .AddItem("5-Afastamento/Cessão                                                                                                     50", -1)
                    .AddItem("6-Benefício(Movto Fixo)                                                                                                  60", -1)
                    .AddItem("6-Benefício(Faixa Tempo)                                                                                                 61", -1)
                    .AddItem("8-Férias                                                                                                                 80", -1)
                    .AddItem("9-Faltas                                                                                                                 90", -1)
                End With
            End If

            ' Integration types 10, 11, 30, 31 and 80 may belong to a single record, so each other
            ' record using one of them removes it from the list. The current code is excluded from
            ' the query so that its own type stays selectable.
            sSQL = "SELECT *" & vbNewLine & _
                   "FROM TipoEfetividade" & vbNewLine & _
                   "WHERE cdTipoIntegracao IN (10, 11, 30, 31, 80)" & vbNewLine & _
                   "	AND cdTipoEfetividade <> " & Val(mskcdTipoEfetividade.Text)

            '-- Cria o snapshot
            If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then Exit Sub

            Try
                While Not snpWork.EOF
                    ' An item is removed when its last two characters equal the row's
                    ' cdTipoIntegracao; for example, a row with 80 removes "8-Férias ... 80".
                    iTop = cboTipoMovimento.ListCount
                    For I = 0 To iTop
                        If snpWork("cdTipoIntegracao").Value = Val(Right(cboTipoMovimento.List(I), 2)) Then
                            cboTipoMovimento.RemoveItem(I)
                        End If
                    Next I
                    snpWork.MoveNext()
                End While
            Finally
                snpWork.Close()
            End Try

            ' Selects the item whose suffix matches PTipo; with PTipo 0 the "00" item matches at
            ' index 0.
            iTop = cboTipoMovimento.ListCount
            For I = 0 To iTop
                If PTipo = Val(Right(cboTipoMovimento.List(I), 2)) Then
                    Exit For
                End If
            Next I

            cboTipoMovimento.ListIndex = I

            cboMotivo.Clear()

            '-- Posiciona a tabela do combo de motivos
            sSQL = ""

            ' The suffix of the chosen type decides where motives come from. 50 reads
            ' MotivoAfastamento, 90 reads Ausencia codes above zero, and 60 reads the Verba rows
            ' used by MovimentoFixo together with those already linked by records whose
            ' cdTipoIntegracao is 4. 61 reads FaixaTempo, and any other type leaves sSQL empty.
            If Right(cboTipoMovimento.Text, 2) = "50" Then
                '-- Afastamento
                sSQL = "SELECT " & vbNewLine & _
                       "	CdAfastamento AS cdMotivo" & vbNewLine & _
                       "	,DsAfastamento AS descricao" & vbNewLine & _
                       "FROM MotivoAfastamento"
            ElseIf Right(cboTipoMovimento.Text, 2) = "90" Then
                '-- Faltas
                sSQL = "SELECT " & vbNewLine & _
                       "	cdAusencia AS cdMotivo" & vbNewLine & _
                       "	,dsAusencia AS descricao" & vbNewLine & _
                       "FROM Ausencia" & vbNewLine & _
                       "WHERE cdAusencia > 0"
            ElseIf Right(cboTipoMovimento.Text, 2) = "60" Then
                '-- Movimento Fixo
                sSQL = "SELECT " & vbNewLine & _
                       "	Verba.cdVerba AS cdMotivo" & vbNewLine & _
                       "	,dsAbreviada AS descricao" & vbNewLine & _
                       "FROM MovimentoFixo, Verba" & vbNewLine & _
                       "WHERE Verba.cdVerba = MovimentoFixo.cdVerba" & vbNewLine & _
                       "UNION" & vbNewLine & _
                       "SELECT " & vbNewLine & _
                       "	Verba.cdVerba AS cdMotivo" & vbNewLine & _
                       "	,dsAbreviada AS descricao" & vbNewLine & _
                       "FROM TipoEfetividade, Verba" & vbNewLine & _
                       "WHERE Verba.cdVerba = TipoEfetividade.cdIntegracao" & vbNewLine & _
                       "	AND cdTipoIntegracao = 4" & vbNewLine & _
                       "GROUP BY Verba.cdVerba" & vbNewLine & _
                       "	,dsAbreviada"
            ElseIf Right(cboTipoMovimento.Text, 2) = "61" Then
                '-- Faixa Tempo
                sSQL = "SELECT " & vbNewLine & _
                       "	cdFaixa AS cdMotivo" & vbNewLine & _
                       "	,dsFaixa AS descricao" & vbNewLine & _
                       "FROM FaixaTempo" & vbNewLine & _
                       "GROUP BY cdFaixa" & vbNewLine & _
                       "	,dsFaixa" & vbNewLine & _
                       "ORDER BY cdFaixa"
            End If

            If sSQL <> "" Then
                '-- Cria o snapshot
                If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then Exit Sub

                Try
                    While Not snpWork.EOF
                        ' Each motive becomes "code-description", with the code padded by the
                        ' "0000" mask. For example, code 7 with description Doença gives
                        ' "0007-Doença", and later comparisons and Grava rely on this
                        ' four-character prefix.
                        cboMotivo.AddItem(Format6(snpWork("CdMotivo").Value, "0000", 0, 0) & "-" & snpWork("Descricao").Value, -1)
                        snpWork.MoveNext()
                    End While
                Finally
                    snpWork.Close()
                End Try

            Else
                '-- Não determinou. Cria movimento simples
                cboMotivo.AddItem("", -1)
            End If

            '-- Adiciona os tipos já existentes para este movimento
            If PTipo > 0 Then
                ' Removes motives already used by other records of the same integration type. A
                ' nonzero PMotivo is excluded from the query, so the record's own motive stays in
                ' the list.
                sSQL = "SELECT *" & vbNewLine & _
                       "FROM TipoEfetividade" & vbNewLine & _
                       "WHERE cdTipoIntegracao = " & PTipo
                If PMotivo > 0 Then
                    sSQL = sSQL & vbNewLine & _
                           "	AND cdIntegracao <> " & PMotivo
                End If

                '-- Cria o snapshot
                If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then Exit Sub

                Try
                    While Not snpWork.EOF
                        iTop = cboMotivo.ListCount
                        For I = 0 To iTop
                            ' Compares the stored cdIntegracao, padded to four digits, with the
                            ' first four characters of each item.
                            If Format6(snpWork("cdIntegracao").Value, "0000", 0, 0) = Mid(cboMotivo.List(I), 1, 4) Then
                                cboMotivo.RemoveItem(I)
                            End If
                        Next I
                        snpWork.MoveNext()
                    End While
                Finally
                    snpWork.Close()
                End Try

                ' If every motive is taken, the user gets a message and is sent back to the type
                ' combo, and no motive is selected.
                If cboMotivo.ListCount = 0 Then
                    supSMsgBox("Não existem motivos para selecionar.", MsgBoxStyle.Critical)
                    supVoltaCampo(cboTipoMovimento)
                    Exit Sub
                End If

            End If

            ' Finds the item whose four-digit prefix equals PMotivo and selects it; for example,
            ' PMotivo 12 matches an item starting with "0012".
            If PMotivo > 0 Then
                '-- Procura o motivo, se houver
                iTop = cboMotivo.ListCount
                For I = 0 To iTop
                    If Format6(PMotivo, "0000", 0, 0) = Format6(Mid(cboMotivo.List(I), 1, 4), "0000", 0, 0) Then
                        Exit For
                    End If
                Next I
                cboMotivo.ListIndex = I
            Else
                cboMotivo.ListIndex = 0
            End If

            DoEvents6()

        Catch ex As Exception

            ' On an error the first motive is selected before the error is handed to supTrataErro.
            cboMotivo.ListIndex = 0

            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub cboMotivo_Enter()

        '-----------------------------------------------------------------------
        '-- cboMotivo_Enter
        '-- Entrada no controle
        '-----------------------------------------------------------------------

        Dim iTotal As Integer = cboMotivo.ListCount
    End Sub


    ''' <summary>
    ''' Runs the shared field validation when focus leaves the motive combo; errors go to
    ''' supTrataErro, as in every handler here.
    ''' </summary>
    Public Sub cboMotivo_Leave()

        Try

            supValidaCampo(cboMotivo)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Runs the same validation when focus leaves the service-time combo.
    ''' </summary>
    Public Sub cboTempoServico_Leave()

        Try

            supValidaCampo(cboTempoServico)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' When a valid choice's suffix differs from the loaded integration type, leaving the type
    ''' combo rebuilds both lists with motive 0. No earlier motive is then preselected, and every
    ''' motive used by another record of that type is filtered out.
    ''' </summary>
    Public Sub cboTipoMovimento_Leave()

        Try

            If Not supValidaCampo(cboTipoMovimento) Then Exit Sub

            ' For example, a record loaded with type 80 and a new choice ending in 50 differ, so
            ' AdicionaLista(50, 0) loads the MotivoAfastamento motives.
            If CDbl(Right(cboTipoMovimento.Text, 2)) <> glfCdTipoIntegracao Then
                AdicionaLista(CShort(Right(cboTipoMovimento.Text, 2)), 0)
            End If

            DoEvents6()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Runs the shared validation when focus leaves the INSS check box.
    ''' </summary>
    Public Sub chkPadraoINSS_Leave()
        Try

            supValidaCampo(chkPadraoINSS)

        Catch ex As Exception

            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the shared lookup dialog over TipoEfetividade. The glb* globals describe the query,
    ''' the columns shown and their widths, and the field to return. The picked value is read back
    ''' from glbItemSelect, which is empty when nothing was chosen.
    ''' </summary>
    Public Sub mskcdTipoEfetividade_ButtonClick()

        Try

            DoEvents6()

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Tipo de Efetividade"

            glbNomeTabela = "TipoEfetividade"
            glbCampo = "@[cdTipoEfetividade][DsTipoEfetividade][SgTipoEfetividade]"
            glbNomeColunas = "[Código] [Descrição][Sigla]"
            glbTamanhoColunas = "8 40 8"
            glbRetorno = "cdTipoEfetividade"
            ' Codes of zero or less are hidden from the lookup, as they are from navigation and
            ' the report.
            glbSQL = "Select * from TipoEfetividade where cdTipoEfetividade > 0 order by cdTipoEfetividade"

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskcdTipoEfetividade.Text = CStr(glbItemSelect)
            Else
                supVoltaCampo(mskcdTipoEfetividade)
                Exit Sub
            End If

            If mskcdTipoEfetividade.Text = "" Then
                supVoltaCampo(mskcdTipoEfetividade)
                Exit Sub
            End If

            ' A picked code is loaded through Leitura, which also chooses between include and edit
            ' mode, and focus then moves to the description.
            Leitura()

            supVoltaCampo(txtDsTipoEfetividade)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub


    ''' <summary>
    ''' Deletes the loaded record after checks in this order: delete permission, a non-empty
    ''' description, no MovimentoAtoLegal row using the code, user confirmation and menu
    ''' authorization.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        Dim sSQL As String
        Dim snpWork As DAORecordset

        Try

            If Not supPermiteExclusao(MyBase.Form, False, True) Then Exit Sub

            If Trim(txtDsTipoEfetividade.Text) = "" Then
                supVoltaCampo(txtDsTipoEfetividade)
                Exit Sub
            End If

            ' A type referenced by MovimentoAtoLegal cannot be deleted; any such row stops the
            ' delete with a warning.
            sSQL = "SELECT cdTipoEfetividade" & vbNewLine & _
                   "FROM MovimentoAtoLegal" & vbNewLine & _
                   "WHERE cdTipoEfetividade = " & CInt(mskcdTipoEfetividade.Text)


            '-- Cria o snapshot
            If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then Exit Sub

            Try
                If Not snpWork.EOF Then
                    supSMsgBox("Existe movimento de ocorrência do ato cadastrado para este tipo.", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If
            Finally
                snpWork.Close()
            End Try

            If Not supConfirmaExclusao() Then Exit Sub

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

            sSQL = "DELETE" & vbNewLine & _
                   "FROM TipoEfetividade" & vbNewLine & _
                   "WHERE cdTipoEfetividade = " & CInt(mskcdTipoEfetividade.Text)

            ' The DELETE and its log entry are committed together. A failed execute or any
            ' exception rolls back, and the exception is rethrown to the outer handler.
            supBeginTrans()
            Try
                If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                supLogAtualizacao(sbbButtonBar.Menu, "EXC Tipo Ato:" & mskcdTipoEfetividade.Text)

                supCommitTrans()
            Catch
                supRollback()
                Throw
            End Try

            ' After a successful delete the stored filters and results are cleared and the form is
            ' reset, the same steps Grava takes after saving.
            DeletaFiltroResultadoCod(0, 0, 35)

            supLimpaForm(MyBase.Form)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Loads the record with the largest code below the one shown, ignoring codes of zero or less.
    ''' For example, from 5 with rows 2, 4 and 9 it loads 4.
    ''' </summary>
    Public Sub cmdformaAnterior_Click()

        Dim snpWork As DAORecordset

        Dim sSQL As String

        Try

            ' The handler acts only when the button itself holds focus. mskcdTipoEfetividade_Leave
            ' skips Leitura in that case, so the typed code is not read first.
            If MyBase.Form.ActiveControl6 Is cmdFormaAnterior Then

                ' The button stays disabled while the query runs, and the Finally block re-enables
                ' it on every exit, early returns included.
                cmdFormaAnterior.Enabled = False

                '-- Cria o snapshot
                sSQL = "SELECT *" & vbNewLine & _
                       "FROM TipoEfetividade" & vbNewLine & _
                       "WHERE cdTipoEfetividade IN (" & vbNewLine & _
                       "		SELECT max(cdTipoEfetividade)" & vbNewLine & _
                       "		FROM TipoEfetividade" & vbNewLine & _
                       "		WHERE cdTipoEfetividade < " & CInt(Val(mskcdTipoEfetividade.Text)) & vbNewLine & _
                       "			AND cdTipoEfetividade > 0)"

                If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then Exit Sub

                Try
                    ' When nothing lies before the current code, focus returns to the code field
                    ' if it is editable, otherwise to the description.
                    If snpWork.EOF Then
                        If mskcdTipoEfetividade.Enabled Then
                            supVoltaCampo(mskcdTipoEfetividade)
                        Else
                            supVoltaCampo(txtDsTipoEfetividade)
                        End If
                        Exit Sub
                    End If

                    mskcdTipoEfetividade.Text = snpWork("cdtipoEfetividade").Value
                    txtDsTipoEfetividade.Text = snpWork("DsTipoEfetividade").Value
                    txtsgTipoEfetividade.Text = snpWork("SgTipoEfetividade").Value
                    cboTempoServico.ListIndex = snpWork("inTempoServico").Value
                    ' Keeps the loaded type so cboTipoMovimento_Leave can tell when the user
                    ' changes it.
                    glfCdTipoIntegracao = snpWork("cdTipoIntegracao").Value
                    chkPadraoINSS.Checked = snpWork("inApuracaoINSS").Value
                    ' The motive and type are copied to glbParametro and glbItemSelect, globals
                    ' shared with the lookup, so AdicionaLista can use them after the recordset is
                    ' closed.
                    glbParametro = CStr(snpWork("cdIntegracao").Value)
                    glbItemSelect = CStr(snpWork("cdTipoIntegracao").Value)

                Finally
                    snpWork.Close()
                End Try

                AdicionaLista(CShort(glbItemSelect), CShort(Val(glbParametro)))

                ' A loaded record enables Exclui and Grava according to the form's permissions,
                ' locks the key field and switches to edit mode.
                sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(MyBase.Form, False, False)

                sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(MyBase.Form, False, False)

                sbbButtonBar.Buttons.Item("Limpa").Enabled = True

                mskcdTipoEfetividade.Enabled = False

                supVoltaCampo(txtDsTipoEfetividade)

                glfInIncluir = False

            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        Finally

            cmdFormaAnterior.Enabled = True

        End Try

    End Sub

    ''' <summary>
    ''' Saves the form as an INSERT when glfInIncluir is nonzero, otherwise as an UPDATE of the row
    ''' with the typed code. It first checks save permission, a filled description and menu
    ''' authorization.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Dim iresp As Short
        Dim sSQL As String

        Try

            If Not supPermiteGravacao(MyBase.Form, False, True) Then Exit Sub

            If Not supCampoPreenchido(txtDsTipoEfetividade) Then Exit Sub

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

            If glfInIncluir Then

                ' iresp only chooses the log prefix: 0 logs INC and -1 logs ALT.
                iresp = 0

                ' A blank description or sigla is stored as a single space. Text goes through
                ' supDuplicaAspas before being wrapped in double quotes, and the sigla is
                ' upper-cased. inTempoServico is the ListIndex of cboTempoServico,
                ' cdTipoIntegracao is the type's two-digit suffix, and cdIntegracao is the
                ' motive's four-digit prefix, so "0012-..." saves 12.
                sSQL = "INSERT INTO TipoEfetividade " & vbNewLine & _
                       "(" & vbNewLine & _
                       "	cdTipoEfetividade," & vbNewLine & _
                       "	DsTipoEfetividade," & vbNewLine & _
                       "	SgTipoEfetividade," & vbNewLine & _
                       "	inTempoServico," & vbNewLine & _
                       "	cdTipoIntegracao," & vbNewLine & _
                       "	cdIntegracao," & vbNewLine & _
                       "	inApuracaoINSS" & vbNewLine & _
                       ")" & vbNewLine & _
                       "VALUES " & vbNewLine & _
                       "(" & vbNewLine & _
                       "	" & CInt(mskcdTipoEfetividade.Text) & "," & vbNewLine & _
                       "	""" & supDuplicaAspas(If(Trim(txtDsTipoEfetividade.Text) = "", " ", Trim(txtDsTipoEfetividade.Text))) & """," & vbNewLine & _
                       "	""" & UCase(supDuplicaAspas(If(Trim(txtsgTipoEfetividade.Text) = "", " ", Trim(txtsgTipoEfetividade.Text)))) & """," & vbNewLine & _
                       "	" & cboTempoServico.ListIndex & "," & vbNewLine & _
                       "	" & Val(Right(cboTipoMovimento.Text, 2)) & "," & vbNewLine & _
                       "	" & Val(Mid(cboMotivo.Text, 1, 4)) & "," & vbNewLine & _
                       "	" & Val(chkPadraoINSS.Checked) & vbNewLine & _
                       ")"
            Else

                iresp = -1

                sSQL = "UPDATE TipoEfetividade SET " & vbNewLine & _
                       "	DsTipoEfetividade = """ & supDuplicaAspas(If(Trim(txtDsTipoEfetividade.Text) = "", " ", Trim(txtDsTipoEfetividade.Text))) & """ " & vbNewLine & _
                       "	,SgTipoEfetividade = """ & UCase(supDuplicaAspas(If(Trim(txtsgTipoEfetividade.Text) = "", " ", Trim(txtsgTipoEfetividade.Text)))) & """ " & vbNewLine & _
                       "	,inTempoServico = " & cboTempoServico.ListIndex & vbNewLine & _
                       "	,cdTipoIntegracao = " & Val(Right(cboTipoMovimento.Text, 2)) & vbNewLine & _
                       "	,cdIntegracao = " & Val(Mid(cboMotivo.Text, 1, 4)) & vbNewLine & _
                       "	,inApuracaoINSS = " & Val(chkPadraoINSS.Checked) & vbNewLine & _
                       "WHERE cdTipoEfetividade = " & CInt(mskcdTipoEfetividade.Text)
            End If

            ' Execute, log and commit form one transaction. A failure rolls back, and the
            ' exception reaches the outer handler.
            supBeginTrans()
            Try
                If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                supLogAtualizacao(sbbButtonBar.Menu, If(iresp = 0, "INC", "ALT") & " tipo Ato:" & mskcdTipoEfetividade.Text)

                supCommitTrans()
            Catch
                supRollback()
                Throw
            End Try

            '-- Apagar todos os filtros e consultas existentes no sistema permitindo a atualização da tabela do resultado
            DeletaFiltroResultadoCod(0, 0, 35)

            supLimpaForm(MyBase.Form)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Prints every record with a code above zero, in code order, through the report helpers. It
    ''' sets up the configuration, starts the report with the company name and reference month, and
    ''' prints one header line. It then prints one line per row until the data ends or the report is
    ''' cancelled.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()

        Dim snpWork As DAORecordset
        Dim sSQL As String, sLinha As String

        Try

            sSQL = "SELECT *" & vbNewLine & _
                   "FROM TipoEfetividade" & vbNewLine & _
                   "WHERE cdTipoEfetividade > 0" & vbNewLine & _
                   "ORDER BY cdTipoEfetividade"

            '-- Cria o snapshot
            If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then Exit Sub

            Try
                ' An empty table only shows a message, and the report is not started.
                If snpWork.EOF Then
                    supSMsgBox("Não existem dados para impressão.", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If

                supParametrosConfiguracaoRelatorio("C", 0, "AlTEF@@@.rel", 0, -1, 1)

                frmConfiguracoesRelatorio.Tag = "#PROTEGE#"
                If Not supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@><@Relação Tipo Efetividade @><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@ @>", Nothing) Then Exit Sub

                sLinha = "Código" & Space(10) & _
                         "Descrição" & Space(30) & _
                         "Sigla    "
                supImprimeLinha(sLinha, "")

                While Not snpWork.EOF
                    If glbRelatorioCancelado Then Exit While

                    '-- Quebra de página: imprime cabeçalho
                    If glbSaltouPagina Then
                        ' After a page break the header line is printed again before the next row.
                        sLinha = "Código" & Space(10) & _
                                 "Descrição" & Space(30) & _
                                 "Sigla    " & Space(30) & _
                                 "Tp Ato" & Space(2)
                        supImprimeLinha(sLinha, "")
                    End If

                    ' Each line holds the code formatted with "@@@@", 12 spaces, the description
                    ' cut to 38 characters and padded to 39, and the sigla handled the same way.
                    ' For example, a 6-character description gets 33 padding spaces.
                    sLinha = Format6(snpWork("cdtipoEfetividade").Value, "@@@@", 0, 0) & _
                             String6(12, " ") & _
                             Mid(CStr(snpWork("DsTipoEfetividade").Value), 1, 38) & _
                             Space(39 - Len6(Mid(CStr(snpWork("DsTipoEfetividade").Value), 1, 38))) & _
                             Mid(CStr(snpWork("SgTipoEfetividade").Value), 1, 38) & _
                             Space(39 - Len6(Mid(CStr(snpWork("SgTipoEfetividade").Value), 1, 38)))

                    supImprimeLinha(sLinha, "")

                    snpWork.MoveNext()
                End While

            Finally
                snpWork.Close()
            End Try

            supFinalizaRelatorio(Nothing)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        Finally

            ' Focus always returns to the form: to the code field while it is editable, otherwise
            ' to the description.
            If mskcdTipoEfetividade.Enabled Then
                supVoltaCampo(mskcdTipoEfetividade)
            Else
                supVoltaCampo(txtDsTipoEfetividade)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Clear button: disables Grava and Exclui, resets the fields, proposes the next free code
    ''' through sequencia and puts focus in the code field.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try

            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            sbbButtonBar.Buttons.Item("Exclui").Enabled = False

            Limpa_form()

            sequencia()

            supVoltaCampo(mskcdTipoEfetividade)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Loads the record with the smallest code above zero, filling the form the same way as the
    ''' other navigation handlers.
    ''' </summary>
    Public Sub cmdPrimeiroforma_Click()

        Dim snpWork As DAORecordset
        Dim sSQL As String

        Try

            If MyBase.Form.ActiveControl6 Is cmdPrimeiroForma Then

                cmdPrimeiroForma.Enabled = False

                '-- Cria o snapshot
                sSQL = "SELECT TOP 1 *" & vbNewLine & _
                       "FROM TipoEfetividade" & vbNewLine & _
                       "WHERE cdTipoEfetividade > 0" & vbNewLine & _
                       "ORDER BY cdTipoEfetividade"
                If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then Exit Sub

                ' An empty table leaves the form unchanged and returns focus to the code field.
                If snpWork.EOF Then
                    supVoltaCampo(mskcdTipoEfetividade)
                    Exit Sub
                End If

                Try

                    mskcdTipoEfetividade.Text = snpWork("cdtipoEfetividade").Value

                    txtDsTipoEfetividade.Text = snpWork("DsTipoEfetividade").Value

                    txtsgTipoEfetividade.Text = snpWork("SgTipoEfetividade").Value

                    cboTempoServico.ListIndex = snpWork("inTempoServico").Value

                    glfCdTipoIntegracao = snpWork("cdTipoIntegracao").Value

                    chkPadraoINSS.Checked = snpWork("inApuracaoINSS").Value

                    glbParametro = CStr(snpWork("cdIntegracao").Value)
                    glbItemSelect = CStr(snpWork("cdTipoIntegracao").Value)

                Finally
                    snpWork.Close()
                End Try

                AdicionaLista(CShort(glbItemSelect), CShort(Val(glbParametro)))

                sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(MyBase.Form, False, False)

                sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(MyBase.Form, False, False)

                sbbButtonBar.Buttons.Item("Limpa").Enabled = True

                mskcdTipoEfetividade.Enabled = False

                supVoltaCampo(txtDsTipoEfetividade)

                glfInIncluir = False
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        Finally

            cmdPrimeiroForma.Enabled = True

        End Try

    End Sub

    ''' <summary>
    ''' Loads the record with the smallest code greater than the one shown. Val turns an empty code
    ''' into 0, so from an empty field it loads the first record.
    ''' </summary>
    Public Sub cmdProximoforma_Click()

        Dim snpWork As DAORecordset

        Dim sSQL As String

        Try

            If MyBase.Form.ActiveControl6 Is cmdProximoForma Then

                cmdProximoForma.Enabled = False

                '-- Cria o snapshot
                sSQL = "SELECT TOP 1 *" & vbNewLine & _
                       "FROM TipoEfetividade" & vbNewLine & _
                       "WHERE cdTipoEfetividade > 0" & vbNewLine & _
                       "	AND cdTipoEfetividade > " & Val(mskcdTipoEfetividade.Text) & vbNewLine & _
                       "ORDER BY cdTipoEfetividade"
                If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then Exit Sub

                Try
                    If snpWork.EOF Then

                        If mskcdTipoEfetividade.Enabled Then
                            supVoltaCampo(mskcdTipoEfetividade)
                        Else
                            supVoltaCampo(txtDsTipoEfetividade)
                        End If
                        Exit Sub
                    End If

                    mskcdTipoEfetividade.Text = snpWork("cdtipoEfetividade").Value

                    txtDsTipoEfetividade.Text = snpWork("DsTipoEfetividade").Value

                    txtsgTipoEfetividade.Text = snpWork("SgTipoEfetividade").Value

                    cboTempoServico.ListIndex = snpWork("inTempoServico").Value

                    glfCdTipoIntegracao = snpWork("cdTipoIntegracao").Value

                    chkPadraoINSS.Checked = snpWork("inApuracaoINSS").Value

                    glbParametro = CStr(snpWork("cdIntegracao").Value)
                    glbItemSelect = CStr(snpWork("cdTipoIntegracao").Value)

                Finally
                    snpWork.Close()
                End Try

                AdicionaLista(CShort(glbItemSelect), CShort(Val(glbParametro)))

                sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(MyBase.Form, False, False)

                sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(MyBase.Form, False, False)

                sbbButtonBar.Buttons.Item("Limpa").Enabled = True

                mskcdTipoEfetividade.Enabled = False

                supVoltaCampo(txtDsTipoEfetividade)

                ' Switches to edit mode with 0, the same value the other navigation handlers reach
                ' with False.
                glfInIncluir = 0

            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        Finally

            cmdProximoForma.Enabled = True

        End Try

    End Sub

    ''' <summary>
    ''' Loads the record with the largest code above zero.
    ''' </summary>
    Public Sub cmdUltimoforma_Click()

        Dim sSQL As String

        Dim snpWork As DAORecordset

        Try

            If MyBase.Form.ActiveControl6 Is cmdUltimoForma Then

                cmdUltimoForma.Enabled = False

                sSQL = "SELECT TOP 1 *" & vbNewLine & _
                       "FROM TipoEfetividade" & vbNewLine & _
                       "WHERE cdTipoEfetividade > 0" & vbNewLine & _
                       "ORDER BY cdTipoEfetividade DESC"
                If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then Exit Sub

                Try
                    If snpWork.EOF Then
                        snpWork.Close()

                        supVoltaCampo(mskcdTipoEfetividade)
                        Exit Sub
                    End If

                    mskcdTipoEfetividade.Text = snpWork("cdtipoEfetividade").Value

                    txtDsTipoEfetividade.Text = snpWork("DsTipoEfetividade").Value

                    txtsgTipoEfetividade.Text = snpWork("SgTipoEfetividade").Value

                    cboTempoServico.ListIndex = snpWork("inTempoServico").Value

                    glfCdTipoIntegracao = snpWork("cdTipoIntegracao").Value

                    chkPadraoINSS.Checked = snpWork("inApuracaoINSS").Value

                    glbParametro = CStr(snpWork("cdIntegracao").Value)
                    glbItemSelect = CStr(snpWork("cdTipoIntegracao").Value)

                Finally
                    snpWork.Close()
                End Try

                AdicionaLista(CShort(glbItemSelect), CShort(Val(glbParametro)))

                sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(MyBase.Form, False, False)

                sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(MyBase.Form, False, False)

                sbbButtonBar.Buttons.Item("Limpa").Enabled = True

                mskcdTipoEfetividade.Enabled = False

                supVoltaCampo(txtDsTipoEfetividade)

                glfInIncluir = False
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        Finally

            cmdUltimoForma.Enabled = True

        End Try

    End Sub

    ''' <summary>
    ''' Prepares the form: standard properties, the next free code, the fixed type list with "Sem
    ''' Integração" selected, and the service-time list with "Não Considera" (index 8) selected. It
    ''' ends with the cleared state from Limpa_form.
    ''' </summary>
    Public Sub Form_Load()
        Try

            Call ajustaPropriedadesPadrao(MyBase.Form)
            sequencia()

            ' These items carry the same two-digit suffixes as the ones rebuilt in AdicionaLista;
            ' the code compares and saves the suffix, not the text before it.
            cboTipoMovimento.AddItem("0-Sem Integração                                                                                             00", -1)
            cboTipoMovimento.AddItem("1-Admissão(Tempo Atual)                                                                                      10", -1)
            cboTipoMovimento.AddItem("1-Admissão(Tempo Anterior)                                                                                   11", -1)
            cboTipoMovimento.AddItem("1-Admissão (Reversão de Licença Prêmio)                                                                      12", -1)
            cboTipoMovimento.AddItem("1-Admissão (Adicional Requerido de Outra Empresa/Órgão)                                                      13", -1)
            cboTipoMovimento.AddItem("1-Admissão (Redução Transferido para Outra Empresa/Órgão)                                                    14", -1)
            cboTipoMovimento.AddItem("3-Nomeação(Cargo-Contrato)                                                                                   30", -1)
            cboTipoMovimento.AddItem("3-Nomeação(Cargo-Movimento)                                                                                  31", -1)
            cboTipoMovimento.AddItem("5-Afastamento/Cessão                                                                                         50", -1)
            cboTipoMovimento.AddItem("6-Benefício(Movto Fixo)                                                                                      60", -1)
            cboTipoMovimento.AddItem("6-Benefício(Faixa Tempo)                                                                                     61", -1)
            cboTipoMovimento.AddItem("8-Férias                                                                                                     80", -1)
            cboTipoMovimento.AddItem("9-Faltas                                                                                                     90", -1)
            cboTipoMovimento.ListIndex = 0

            With cboTempoServico
                .AddItem("Soma Tempo Anterior", -1)
                .AddItem("Soma Tempo Anterior Público", -1)
                .AddItem("Soma Tempo Anterior Privado", -1)
                .AddItem("Soma Tempo Atual", -1)
                .AddItem("Deduz Tempo Anterior", -1)
                .AddItem("Deduz Tempo Anterior Público", -1)
                .AddItem("Deduz Tempo Anterior Privado", -1)
                .AddItem("Deduz Tempo Atual   ", -1)
                .AddItem("Não Considera", -1)
                .ListIndex = 8
            End With

            Limpa_form()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Reads the record whose code is typed. Before the read it switches to edit mode, enables
    ''' Grava according to permission and locks the key field. When no row exists it switches to
    ''' include mode and returns with the fields unchanged, so the next save inserts the typed code.
    ''' </summary>
    Private Sub Leitura()
        Dim sSQL As String

        glfInIncluir = 0
        sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(MyBase.Form, False, False)

        mskcdTipoEfetividade.Enabled = False

        sSQL = "SELECT *" & vbNewLine & _
               "FROM TipoEfetividade" & vbNewLine & _
               "WHERE cdTipoEfetividade = " & Val(mskcdTipoEfetividade.Text)

        '-- Cria o snapshot
        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then Exit Sub

        Try
            If snpWork.EOF Then
                glfInIncluir = True
                Exit Sub
            End If

            txtDsTipoEfetividade.Text = snpWork("DsTipoEfetividade").Value

            txtsgTipoEfetividade.Text = snpWork("SgTipoEfetividade").Value

            cboTempoServico.ListIndex = snpWork("inTempoServico").Value

            glfCdTipoIntegracao = snpWork("cdTipoIntegracao").Value

            chkPadraoINSS.Checked = snpWork("inApuracaoINSS").Value

            ' Passing the stored type and motive keeps the record's own motive in the list while
            ' filtering out those used by other records of the same type.
            AdicionaLista(CShort(snpWork("cdTipoIntegracao").Value), CShort(snpWork("cdIntegracao").Value))

        Finally
            snpWork.Close()
        End Try

        ' Exclui is enabled here only for an existing row, because the missing-row path returns
        ' earlier.
        sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(MyBase.Form, False, False)

    End Sub

    ''' <summary>
    ''' Returns the form to its blank state: empty texts, service time on index 8, type on "00", no
    ''' motives, INSS unchecked, key field editable, Grava and Exclui disabled, and
    ''' glfCdTipoIntegracao back to 0. It leaves the code value alone; sequencia or the user sets
    ''' that.
    ''' </summary>
    Private Sub Limpa_form()

        Try

            txtDsTipoEfetividade.Clear()
            txtsgTipoEfetividade.Clear()
            cboTempoServico.ListIndex = 8
            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            sbbButtonBar.Buttons.Item("Exclui").Enabled = False
            mskcdTipoEfetividade.Enabled = True
            cboMotivo.Clear()
            cboTipoMovimento.ListIndex = 0
            chkPadraoINSS.Checked = False

            glfCdTipoIntegracao = 0
            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Loads the typed code when focus leaves the key field, unless focus went to one of the four
    ''' navigation buttons, whose handlers load a record themselves. An invalid or empty code stops
    ''' here.
    ''' </summary>
    Public Sub mskcdTipoEfetividade_Leave()

        Try

            If MyBase.Form.ActiveControl6 Is cmdProximoForma Then Exit Sub
            If MyBase.Form.ActiveControl6 Is cmdFormaAnterior Then Exit Sub
            If MyBase.Form.ActiveControl6 Is cmdPrimeiroForma Then Exit Sub
            If MyBase.Form.ActiveControl6 Is cmdUltimoForma Then Exit Sub

            If Not supValidaCampo(mskcdTipoEfetividade) Then Exit Sub

            If Not supCampoPreenchido(mskcdTipoEfetividade) Then Exit Sub

            Leitura()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Proposes MAX(cdTipoEfetividade) + 1 as the code for a new record, for example 13 when the
    ''' largest code is 12. An empty table gives a Null maximum, and the code becomes 1.
    ''' </summary>
    Private Sub sequencia()

        Dim snpWork As DAORecordset
        Dim sSQL As String

        '-- Posiciona o código para inclusão
        sSQL = "SELECT " & vbNewLine & _
               "	MAX(cdTipoEfetividade) AS Ultimoforma" & vbNewLine & _
               "FROM TipoEfetividade"

        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then Exit Sub

        Try
            If Not IsNull(snpWork("Ultimoforma").Value) Then
                mskcdTipoEfetividade.Text = CStr(snpWork("Ultimoforma").Value + 1)
            Else
                mskcdTipoEfetividade.Text = "1"
            End If
        Finally
            snpWork.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Each time the description gets focus, the Grava and Exclui buttons are recomputed from the
    ''' form's permissions.
    ''' </summary>
    Public Sub txtDsTipoEfetividade_Enter()
        Try

            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(MyBase.Form, False, False)
            sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(MyBase.Form, False, False)

        Catch ex As Exception

            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Leaving the description validates it and, if it is valid, checks that it is filled through
    ''' supCampoPreenchido.
    ''' </summary>
    Public Sub txtDsTipoEfetividade_Leave()
        Try

            If Not supValidaCampo(txtDsTipoEfetividade) Then Exit Sub

            supCampoPreenchido(txtDsTipoEfetividade)

        Catch ex As Exception

            supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region

End Class
