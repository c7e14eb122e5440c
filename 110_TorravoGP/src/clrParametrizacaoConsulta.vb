' Maintains which fields each query table (ConsultaTabela) shows and in what order, through two
' list boxes: lstTipoProcesso holds the table's fields that are not installed, and lstProcesso
' holds the installed fields in saved sequence. A table code is chosen by typing it, by the lookup
' button, or with the first/next/previous/last buttons; each path ends in Leitura, which checks
' the code, enables Grava and refills both lists through Mostra_CamposTabela. The user moves
' fields between the lists by double-click, Enter or drag-and-drop. Grava checks the mandatory
' fields, then in one transaction rewrites ConsultaTabelaInstalacao and renumbers
' ConsultaTabelaCampo.sqCampo from the lstProcesso order. The shared flag locProcessando is set
' during the save, and the list, navigation, print and clear handlers do nothing while it is
' nonzero.
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports SUControls
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.modSUPRINT

Public Class clrParametrizacaoConsulta
    Inherits SUControlador

    Private locTabItens() As String
    Public locBotao1 As Boolean
    Private locIndice As Short
    ''' <summary>
    ''' Nonzero while sbbButtonBar_Grava is writing; it holds True as -1 in a Short, and every "If
    ''' locProcessando" test treats any nonzero value as busy.
    ''' </summary>
    Private locProcessando As Short
    Private locInclusao As Short

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents mskCdTabela As SUControls.ISUMask
    Public WithEvents lbldsTabela As SUControls.ISULabel
    ''' <summary>
    ''' Installed fields, in the order Grava will number them; each item reads like "  3 -
    ''' Description", and Grava parses the code from the text before the first "-".
    ''' </summary>
    Public WithEvents lstProcesso As SUControls.ISUListBox
    Public WithEvents cmdPrimeiroTipoProcesso As SUControls.ISUCommandButton
    Public WithEvents cmdProximoTipoProcesso As SUControls.ISUCommandButton
    Public WithEvents cmdTipoProcessoAnterior As SUControls.ISUCommandButton
    Public WithEvents cmdUltimoTipoProcesso As SUControls.ISUCommandButton
    ''' <summary>
    ''' Fields of the current table not yet installed in the query, ordered by description when
    ''' loaded.
    ''' </summary>
    Public WithEvents lstTipoProcesso As SUControls.ISUListBox
    Public WithEvents lblPnlAviso As SUControls.ISULabel
    Public WithEvents pnlAviso As SUControls.ISUPictureBox

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Re-applies the form's button permissions: Grava and Exclui follow the save and delete rights
    ''' only when the form caption is "Verba", and Limpa is always enabled.
    ''' </summary>
    Private Sub cmdCancela_Click()
        Try
            If Form.Text = "Verba" Then
                sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)
                sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            End If
            sbbButtonBar.Buttons.Item("Limpa").Enabled = True
            Exit Sub
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The lookup dialog opened by supConsultaTabela takes all its settings from these globals:
    ''' connection, title, table, searchable fields, column headers, return column and SQL. All of
    ''' them must be set before the call.
    ''' </summary>
    Public Sub mskCdTabela_ButtonClick()
        Try
            VB6Methods.DoEvents6()
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Campos de Consulta"
            glbNomeTabela = "ConsultaTabela"

            'Populo a Lista de Pesquisa da Consulta
            glbCampo = "[cdTabela][dsTabela]"

            'Monta qual vai ser a coluna para retorno
            glbNomeColunas = "[Código] [Descrição]"
            'Pesquisa no banco qual vai ser a variavel de retorno
            glbRetorno = "cdTabela"
            'Variavel que traz o SQL da consulta
            glbSQL = "SELECT CDTABELA, DSTABELA "
            glbSQL = glbSQL & " FROM ConsultaTabela "
            glbSQL = glbSQL & " Order By cdTabela"

            'Chamo a consulta passando ""
            supConsultaTabela("", Nothing)

            ' An empty glbItemSelect means the lookup closed with no choice, so the field and
            ' caption stay as they were.
            If glbItemSelect <> "" Then
                'Atribuo em ctrlConsultar o retorno do ItemSelect
                mskCdTabela.Text = supRetiraRetorno()
                lbldsTabela.Caption = glbItemSelect

                ' Sending TAB after returning focus moves focus off the code field, so
                ' mskCdTabela_Leave runs and loads the chosen table.
                supVoltaCampo(mskCdTabela)
                modRotinas.SendKeys("{TAB}", False)
            End If
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the lstProcesso contents as the installed fields of the current table. The list may
    ''' not be empty. Table "1" must keep fields 3 and 1, and table "2" must keep field 1, or the
    ''' save stops with a message. The save then deletes the table's ConsultaTabelaInstalacao rows
    ''' and inserts one row per list item, setting sqCampo to the item's 1-based position.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        ' This local hides the class field of the same name inside this method.
        Dim locIndice As Short
        Dim locOrdem As Short
        Dim locGrupo As Boolean
        Dim locCargo As Boolean
        Dim locCdTabela As Short
        Dim locSql As String
        locSql = ""

        If locProcessando Then Exit Sub

        If Not supPermiteGravacao(Form, False, True) Then Exit Sub

        On Error GoTo GravaTrataErro

        If Me.lstProcesso.ListCount = 0 Then
            supSMsgBox("Campo de consulta deve ser informado.", vbExclamation)
            Exit Sub
        End If

        locCdTabela = 0
        locCargo = False
        locGrupo = False

        For locCdTabela = 0 To lstProcesso.ListCount - 1
            ' Takes the code before the first "-": for "  3 - Cargo", InStr gives 5, Mid(…, 1, 4)
            ' gives "  3 " and Trim gives "3". An item without "-" makes the length -1 and raises
            ' an error, which goes to GravaTrataErro.
            locIndice = Trim(Mid(lstProcesso.List(locCdTabela), 1, InStr(lstProcesso.List(locCdTabela), "-") - 1))
            ' The checks compare the raw text, so only the exact strings "1" and "2" select these
            ' rules, and any other table code has no mandatory fields.
            If Me.mskCdTabela.Text = "1" Then
                If locIndice = 3 Then
                    locCargo = True
                End If

                If locIndice = 1 Then
                    locGrupo = True
                End If
            ElseIf Me.mskCdTabela.Text = "2" Then
                If locIndice = 1 Then
                    locCargo = True
                End If
            End If
        Next

        If Me.mskCdTabela.Text = "1" Then
            If locCargo = False Then
                supSMsgBox("Campo Código Cargo é um campo obrigatório. Não é possível retirar da consulta.", vbExclamation)
                Exit Sub
            End If
            If locGrupo = False Then
                supSMsgBox("Campo Código Grupo é um campo obrigatório. Não é possível retirar da consulta.", vbExclamation)
                Exit Sub
            End If
        ElseIf Me.mskCdTabela.Text = "2" Then
            If locCargo = False Then
                supSMsgBox("Campo Código Verba é um campo obrigatório. Não é possível retirar da consulta.", vbExclamation)
                Exit Sub
            End If
        End If

        ' From here on, the list edits, navigation, print and clear are blocked until the flag is
        ' reset on success or in the error block.
        locProcessando = True

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

        supBeginTrans()

        locIndice = 0
        locOrdem = 0
        lblPnlAviso.Text = "Aguarde... Gravando campos Consulta"
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

        ' The table's rows are deleted first, so fields the user removed from lstProcesso are not
        ' kept; the loop below then re-inserts the current list.
        locSql = "DELETE from ConsultaTabelaInstalacao where cdTabela= " & Val(Me.mskCdTabela.Text)
        ' When the DELETE call returns False, the Else branch is skipped, nothing is inserted, and
        ' control falls through to GravaTrataErro.
        If Not supCreateRecordset(locSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

        Else
            ' Worked example for table 1 with the list ["  3 - Cargo", "  1 - Grupo"]: the loop
            ' inserts (1,3) and (1,1), then sets sqCampo 1 for field 3 and 2 for field 1.
            ' Mostra_CamposTabela later orders by sqCampo and shows the same order.
            For locIndice = 0 To lstProcesso.ListCount - 1

                locOrdem = locOrdem + 1

                locSql = "INSERT INTO ConsultaTabelaInstalacao ("
                locSql = locSql & "cdTabela, "
                locSql = locSql & "cdCampo) "
                locSql = locSql & "VALUES ("
                locSql = locSql & Val(Me.mskCdTabela.Text) & ", "
                locSql = locSql & CShort(Trim(Mid(lstProcesso.List(locIndice), 1, InStr(lstProcesso.List(locIndice), "-") - 1)))
                locSql = locSql & ")"

                ' Any failed INSERT or UPDATE jumps to the error block without reaching
                ' supCommitTrans.
                If Not supCreateRecordset(locSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    GoTo GravaTrataErro
                End If

                locSql = "UPDATE ConsultaTabelaCampo SET sqCampo = " & locOrdem
                locSql = locSql & " Where"
                locSql = locSql & " cdTabela = " & Val(Me.mskCdTabela.Text)
                locSql = locSql & " AND cdCampo = " & CShort(Trim(Mid(lstProcesso.List(locIndice), 1, InStr(lstProcesso.List(locIndice), "-") - 1)))

                If Not supCreateRecordset(locSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    GoTo GravaTrataErro
                End If
            Next
            ' Commit happens only after every list item is inserted and renumbered; the two filter
            ' module calls that follow run only after a commit.
            supCommitTrans()

            'Apaga o filtro geral 
            modFILTRO.DeletaFiltroResultadoCod(0, 0, 31)
            'Apaga o filtro geral 
            modFILTRO.DeletaFiltroResultadoCod(0, 0, 32)

            locProcessando = False
            ' A successful save clears the form, so the user must pick a table again to go on.
            supLimpaForm(Form)

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

            Me.pnlAviso.Visible = False

            Exit Sub
        End If

GravaTrataErro:
        Me.pnlAviso.Visible = False
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        Me.pnlAviso.Visible = False

        locProcessando = False

        ' supVerificaErro decides the outcome: 1 runs the failing statement again with Resume, 2
        ' clears the form, and any other value leaves the screen as it is.
        Select Case supVerificaErro(Err)
            Case 1 : Resume
            Case 2 : supLimpaForm(Form)
        End Select

    End Sub

    ''' <summary>
    ''' Grava is disabled before printing; Imprime_CamposConsulta enables it again only if it
    ''' reaches its Fim label, so an early exit there leaves Grava disabled.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Try
            If locProcessando Then Exit Sub

            ' Desabilito o botão Grava enquanto não for feita uma pesquisa
            sbbButtonBar.Buttons.Item("Grava").Enabled = False

            Imprime_CamposConsulta()

            Exit Sub
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the table only for a positive code; Val of empty or non-numeric text is 0, so nothing
    ''' is read then.
    ''' </summary>
    Private Sub cmdImprime_Enter()
        Try
            If Val(mskCdTabela.Text) > 0 Then
                Leitura()
            End If
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the screen to its empty state with the code field editable and focused; it does
    ''' nothing while a save is running.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            If locProcessando Then Exit Sub
            'Desabilito o botão Grava enquanto não for feita uma pesquisa
            sbbButtonBar.Buttons.Item("Grava").Enabled = False

            Limpa_form()

            supVoltaCampo(mskCdTabela)

            Me.pnlAviso.Visible = False

            Exit Sub
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cmdOK_Click()
        Try
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
            supVoltaCampo(Form)
            If Form.Text = "Verba" Then
                sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)
                sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            End If

            sbbButtonBar.Buttons.Item("Limpa").Enabled = True

            Exit Sub
        Catch
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Each navigation handler acts only when its own button is the active control, so events
    ''' raised while focus is elsewhere are ignored.
    ''' </summary>
    Public Sub cmdPrimeiroTipoProcesso_Click()
        Try
            If locProcessando Then Exit Sub
            If Form.ActiveControl6 IsNot cmdPrimeiroTipoProcesso Then Exit Sub

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' Normalises the text through Val and a Short, e.g. "" becomes "0".
            locIndice = Val(mskCdTabela.Text)
            mskCdTabela.Text = locIndice

            If Not supCreateRecordset("Select top 1 * from ConsultaTabela Order By cdTabela", 0, glbDataBaseEmpresa,
                                      glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork) Then Exit Sub
            If snpWork.EOF Then
                supSMsgBox("Tabela vazia.", vbExclamation)
                supVoltaCampo(mskCdTabela)
                Exit Sub
            Else
                snpWork.MoveFirst()
                mskCdTabela.Text = snpWork!cdTabela.Value
                lbldsTabela.Caption = snpWork!dsTabela.Value
                snpWork.Close()
            End If

            ' After a table is loaded the code field is locked, so the lists always belong to the
            ' displayed code until Limpa re-enables it.
            Leitura()
            sbbButtonBar.Buttons.Item("Limpa").Enabled = True

            mskCdTabela.Enabled = False
            Exit Sub
        Catch
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try

    End Sub

    Public Sub cmdProximoTipoProcesso_Click()
        Try
            If locProcessando Then Exit Sub
            If Form.ActiveControl6 IsNot cmdProximoTipoProcesso Then Exit Sub

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' Takes the smallest code above the current one: with codes 1, 2 and 5 and the current
            ' code 2, the first row is 5. At the end, EOF makes the handler exit and the current
            ' table stays on screen.
            If Not supCreateRecordset("SELECT * " & " FROM ConsultaTabela " & " where cdTabela > " & Val(mskCdTabela.Text) _
                                  & " Order By cdTabela", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork) Then Exit Sub
            If snpWork.EOF Then Exit Sub
            mskCdTabela.Text = snpWork!cdTabela.Value
            lbldsTabela.Caption = snpWork!dsTabela.Value
            snpWork.Close()

            Leitura()
            sbbButtonBar.Buttons.Item("Limpa").Enabled = True

            mskCdTabela.Enabled = False
            Exit Sub
        Catch
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    Public Sub cmdTipoProcessoAnterior_Click()
        Try
            If locProcessando Then Exit Sub
            If Form.ActiveControl6 IsNot cmdTipoProcessoAnterior Then Exit Sub

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

            locIndice = Val(mskCdTabela.FormattedText)

            ' The same search reversed: codes below the current one in descending order, so from 2
            ' the first row is 1. From an empty field Val gives 0 and nothing is found.
            If Not supCreateRecordset("SELECT * " & " FROM ConsultaTabela " & " where cdTabela < " & Val(mskCdTabela.Text) _
                                  & " Order By cdTabela desc", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork) Then Exit Sub
            If snpWork.EOF Then Exit Sub
            mskCdTabela.Text = snpWork!cdTabela.Value
            lbldsTabela.Caption = snpWork!dsTabela.Value
            snpWork.Close()

            Leitura()
            sbbButtonBar.Buttons.Item("Limpa").Enabled = True

            mskCdTabela.Enabled = False
            Exit Sub
        Catch
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    Public Sub cmdUltimoTipoProcesso_Click()
        Try
            If locProcessando Then Exit Sub
            If Form.ActiveControl6 IsNot cmdUltimoTipoProcesso Then Exit Sub

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

            locIndice = Val(mskCdTabela.Text)
            mskCdTabela.Text = locIndice

            ' The descending TOP 1 query already returns only the highest code, so the MoveLast
            ' below stays on that single row.
            If Not supCreateRecordset("Select top 1 * from ConsultaTabela Order By cdTabela desc", 0, glbDataBaseEmpresa,
                                      glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork) Then Exit Sub
            If snpWork.EOF Then
                supSMsgBox("Tabela vazia.", vbExclamation)
                supVoltaCampo(mskCdTabela)
                Exit Sub
            Else
                snpWork.MoveLast(0)
                mskCdTabela.Text = snpWork!cdTabela.Value
                lbldsTabela.Caption = snpWork!dsTabela.Value
                snpWork.Close()
            End If

            Leitura()
            sbbButtonBar.Buttons.Item("Limpa").Enabled = True

            mskCdTabela.Enabled = False
            Exit Sub
        Catch
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' Applies the standard form properties, clears the screen and starts the code at "0". The
    ''' empty Catch discards load errors, and the Finally restores the pointer even after Exit Sub.
    ''' </summary>
    Public Sub Form_Load()
        Try
            'Chamada da função que coloca os atributos padrões no form
            modGPLIB.ajustaPropriedadesPadrao(Form)

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

            Limpa_form()

            mskCdTabela.Text = "0"

            Exit Sub
        Catch
        Finally
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Prints the installed fields of the current table as "code description" lines, with the code
    ''' padded by "000" (5 becomes "005") and followed by five spaces. The joined query has no ORDER
    ''' BY, so line order is whatever the database returns.
    ''' </summary>
    Private Sub Imprime_CamposConsulta()
        Dim pSQL As String
        Dim snpWorkImp As DAORecordset
        pSQL = ""

        Try
            pSQL = "Select ConsultaTabelaCampo.cdCampo, ConsultaTabelaCampo.dsCampo from ConsultaTabelaInstalacao, ConsultaTabelaCampo "
            pSQL = pSQL & "where ConsultaTabelaInstalacao.cdTabela = " & Val(mskCdTabela.Text)
            pSQL = pSQL & " And ConsultaTabelaInstalacao.cdTabela = ConsultaTabelaCampo.cdTabela"
            pSQL = pSQL & " And ConsultaTabelaInstalacao.cdCampo = ConsultaTabelaCampo.cdCampo"

            If Not supCreateRecordset(pSQL, 0, glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork) Then Exit Sub
            If Not supCreateRecordset(pSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset,
                glbPlataforma, snpWorkImp) Then Exit Sub
            If snpWorkImp.EOF Then
                supSMsgBox("Nenhum registro encontrado.", vbExclamation)
            Else
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
                ' The report header is passed as "<@…@>"-delimited pieces: company name, title,
                ' reference month as mm/yyyy, and column headings.
                If supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@>" & _
                                               "<@Manutenção Campos Consulta@>" & _
                                               "<@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>" & _
                                               "<@Código  Descrição@>", Nothing) = False Then
                    ' A failed report start skips the printing but still reaches Fim, which closes
                    ' the recordset and re-enables Grava.
                    GoTo Fim
                End If


                While Not snpWorkImp.EOF
                    supImprimeLinha(VB6Methods.Format6(snpWorkImp!cdCampo.Value, "000", 0, 0) & Space(5) & snpWorkImp!dsCampo.Value, "")
                    snpWorkImp.MoveNext()
                End While
                supFinalizaRelatorio(Nothing)
            End If
Fim:
            snpWorkImp.Close()

            sbbButtonBar.Buttons.Item("Grava").Enabled = True
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checks that the typed code exists in ConsultaTabela. Grava is enabled only when it does;
    ''' otherwise the code field is reopened for another entry. Both lists are refilled for the code
    ''' either way.
    ''' </summary>
    Private Sub Leitura()

        'Conforme seleção do Tipo de Processo deve ser carregando os Processos possíveis 
        'para a leitura e posterior atualização. Devem ser preenchido ambas as listas. 

        If Not supCreateRecordset("Select * from ConsultaTabela where cdTabela = " & Val(mskCdTabela.Text), 0, glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork) Then Exit Sub

        If snpWork.EOF Then
            supSMsgBox("Código não cadastrado.", vbExclamation)
            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            supVoltaCampo(mskCdTabela)
            mskCdTabela.Enabled = True
        Else
            sbbButtonBar.Buttons.Item("Grava").Enabled = True
        End If

        Mostra_CamposTabela()

    End Sub

    ''' <summary>
    ''' Empties both lists, the code and its caption, and disables Grava until a table is loaded
    ''' again.
    ''' </summary>
    Private Sub Limpa_form()
        Try
            lstTipoProcesso.Clear()
            lstProcesso.Clear()

            mskCdTabela.Clear()
            lbldsTabela.Caption = ""

            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            mskCdTabela.Enabled = True

            Exit Sub
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' locBotao1 is True only between a left-button press on a non-empty list and the next click,
    ''' mouse-up or drop on either list.
    ''' </summary>
    Public Sub lstProcesso_Click()
        Try
            locBotao1 = False
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Double-click moves only the item at ListIndex from the installed list back to the available
    ''' list.
    ''' </summary>
    Public Sub lstProcesso_DblClick()
        Dim locLinha As Short
        Try
            If locProcessando Then Exit Sub

            locLinha = lstProcesso.ListIndex
            lstTipoProcesso.AddItem(lstProcesso.Text, -1)
            lstProcesso.RemoveItem(locLinha)

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' A drop on the installed list pulls the selected available items into it; Enter on this list
    ''' does the reverse.
    ''' </summary>
    Public Sub lstProcesso_DragDrop(ByRef Source As Control, ByRef x As Single, ByRef Y As Single)
        Try
            If locProcessando Then Exit Sub

            Move_TipoProcesso_Processo()
            locBotao1 = False
            Exit Sub
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub lstProcesso_KeyUp(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            If locProcessando Then Exit Sub
            If KeyCode = KeyCodeConstants.vbKeyReturn Then
                Move_Processo_TipoProcesso()
            End If
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub lstProcesso_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try
            If Button = MouseButtonConstants.vbLeftButton And lstProcesso.ListCount <> 0 Then
                locBotao1 = True
            End If
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub lstProcesso_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try
            locBotao1 = False
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub lstTipoProcesso_Click()
        Try
            locBotao1 = False
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub lstTipoProcesso_DblClick()
        Dim locLinha As Short
        Try
            If locProcessando Then Exit Sub

            locLinha = lstTipoProcesso.ListIndex
            lstProcesso.AddItem(lstTipoProcesso.Text, -1)
            lstTipoProcesso.RemoveItem(locLinha)
            Exit Sub
        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' A drop on the available list removes the selected installed items from the query; Enter on
    ''' this list does the reverse.
    ''' </summary>
    Public Sub lstTipoProcesso_DragDrop(ByRef Source As Control, ByRef x As Single, ByRef Y As Single)
        Try
            If locProcessando Then Exit Sub

            Move_Processo_TipoProcesso()
            locBotao1 = False

            Exit Sub
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub lstTipoProcesso_KeyUp(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            If locProcessando Then Exit Sub

            If KeyCode = KeyCodeConstants.vbKeyReturn Then
                Move_TipoProcesso_Processo()
            End If
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub lstTipoProcesso_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try
            If Button = MouseButtonConstants.vbLeftButton And lstTipoProcesso.ListCount <> 0 Then
                locBotao1 = True
            End If
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub lstTipoProcesso_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try
            locBotao1 = False
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Fills both lists from ConsultaTabelaCampo for the current code, splitting its fields by
    ''' whether they appear in ConsultaTabelaInstalacao. The "@@@" format right-aligns the code in
    ''' three characters, e.g. 5 becomes "  5", and " - " is appended before the description; Grava
    ''' relies on that separator.
    ''' </summary>
    Private Sub Mostra_CamposTabela()
        Dim snpWorkMostra As DAORecordset

        Try
            If Not supCreateRecordset("Select * from ConsultaTabelaCampo " & _
                                  "where cdTabela = " & Val(Me.mskCdTabela.Text) & " AND cdCampo not in" & _
                                  " (SELECT cdCampo from ConsultaTabelaInstalacao Where cdTabela = " & Val(Me.mskCdTabela.Text) & ")" & _
                                  " Order By dsCampo", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset,
                                  glbPlataforma, snpWorkMostra) Then Exit Sub

            lstTipoProcesso.Clear()
            lstProcesso.Clear()

            While Not snpWorkMostra.EOF
                lstTipoProcesso.AddItem(VB6Methods.Format6(snpWorkMostra!cdCampo.Value, "@@@", 0, 0) & " - " & snpWorkMostra!dsCampo.Value, -1)
                snpWorkMostra.MoveNext()
            End While

            ' The installed fields come back in sqCampo order, the order the last save wrote, so
            ' lstProcesso shows the saved sequence.
            If Not supCreateRecordset("SELECT cdCampo, dsCampo FROM ConsultaTabelaCampo" &
                                  " Where " & _
                                  " cdTabela = " & Val(Me.mskCdTabela.Text) & " AND cdCampo in" & _
                                  " (SELECT cdCampo from ConsultaTabelaInstalacao Where cdTabela = " & Val(Me.mskCdTabela.Text) & ")" & _
                                  " Order By sqCampo",
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWorkMostra) Then Exit Sub

            While Not snpWorkMostra.EOF
                lstProcesso.AddItem(VB6Methods.Format6(snpWorkMostra!cdCampo.Value, "@@@", 0, 0) & " - " & snpWorkMostra!dsCampo.Value, -1)
                snpWorkMostra.MoveNext()
            End While

            snpWorkMostra.Close()
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the selected installed fields to the available list in two passes. The first pass
    ''' appends copies to lstTipoProcesso; the second looks up every lstTipoProcesso text in
    ''' lstProcesso and removes the first exact match.
    ''' </summary>
    Private Sub Move_Processo_TipoProcesso()
        Dim locIndice1 As Short, locIndice2 As Short

        For locIndice1 = 0 To lstProcesso.ListCount - 1
            If lstProcesso.Selected(locIndice1) Then
                lstTipoProcesso.AddItem(lstProcesso.List(locIndice1), -1)
            End If
        Next

        For locIndice2 = 0 To lstTipoProcesso.ListCount - 1
            For locIndice1 = 0 To lstProcesso.ListCount - 1
                If lstTipoProcesso.List(locIndice2) = lstProcesso.List(locIndice1) Then
                    ' Exit For right after RemoveItem is needed because the inner loop's upper
                    ' bound was fixed before the removal; going on would index past the shortened
                    ' list.
                    lstProcesso.RemoveItem(locIndice1)
                    Exit For
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Mirror of Move_Processo_TipoProcesso: copies the selected available fields into lstProcesso,
    ''' then removes each copied text from lstTipoProcesso by exact match.
    ''' </summary>
    Private Sub Move_TipoProcesso_Processo()
        Dim locIndice1 As Short, locIndice2 As Short

        For locIndice1 = 0 To lstTipoProcesso.ListCount - 1
            If lstTipoProcesso.Selected(locIndice1) Then
                lstProcesso.AddItem(lstTipoProcesso.List(locIndice1), -1)
            End If
        Next

        For locIndice2 = 0 To lstProcesso.ListCount - 1
            For locIndice1 = 0 To lstTipoProcesso.ListCount - 1
                If lstProcesso.List(locIndice2) = lstTipoProcesso.List(locIndice1) Then
                    lstTipoProcesso.RemoveItem(locIndice1)
                    Exit For
                End If
            Next
        Next
    End Sub

    Public Sub mskCdTabela_Enter()
        Try
            pnlAviso.Visible = False
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Every key falls into Case Else, so the handler returns without acting.
    ''' </summary>
    Public Sub mskCdTabela_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            Select Case KeyCode
                Case Else
                    Exit Sub
            End Select

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Leaving the code field for one of the four navigation buttons skips validation, so the
    ''' button's own handler decides which table loads.
    ''' </summary>
    Public Sub mskCdTabela_Leave()
        Try
            If Form.ActiveControl6 Is cmdProximoTipoProcesso Then
                Exit Sub
            End If

            If Form.ActiveControl6 Is cmdTipoProcessoAnterior Then
                Exit Sub
            End If

            If Form.ActiveControl6 Is cmdPrimeiroTipoProcesso Then
                Exit Sub
            End If

            If Form.ActiveControl6 Is cmdUltimoTipoProcesso Then
                Exit Sub
            End If

            If Not supValidaCampo(mskCdTabela) Then Exit Sub

            ' An empty code is refused and focus goes back to the field.
            If mskCdTabela.Text = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(mskCdTabela)
                mskCdTabela.Enabled = True
                Exit Sub
            End If

            If Not supCreateRecordset("SELECT cdTabela, dsTabela " & _
                                  " FROM ConsultaTabela " & _
                                  " Where " & _
                                  " cdTabela = " & Val(mskCdTabela.Text) _
                                  & " Order By cdTabela", 0, glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork) Then Exit Sub

            If Not snpWork.EOF Then
                lbldsTabela.Caption = snpWork!dsTabela.Value
            End If

            Leitura()

            ' The field stays editable only when Leitura left Grava disabled, i.e. the code was
            ' not found, so the user can correct it.
            If Not sbbButtonBar.Buttons.Item("Grava").Enabled Then
                mskCdTabela.Enabled = True
            Else
                mskCdTabela.Enabled = False
            End If

            Exit Sub
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Returns dsTipoProcesso for the given code from glbDatabase, not the company database used
    ''' elsewhere here. The result is "" when the query fails or finds no row, and the untyped
    ''' argument is concatenated straight into the SQL.
    ''' </summary>
    Private Function Pesquisa_TipoProcesso(ByVal PTipoProcesso) As String
        Dim segRetorno As String
        Dim snpWorkTipo As DAORecordset
        segRetorno = ""

        If supCreateRecordset("SELECT dsTipoProcesso FROM TipoProcesso where cdTipoProcesso = " & PTipoProcesso, 0,
                                   glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWorkTipo) Then

            If Not snpWorkTipo.EOF Then
                segRetorno = snpWorkTipo!dsTipoProcesso.Value
            End If
            snpWorkTipo.Close()
        End If

        Pesquisa_TipoProcesso = segRetorno
    End Function
End Class
