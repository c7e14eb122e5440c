' Maintains a two-level table of groups (GrupoCboCargo) and the coded entries under each group
' (CboCargo, keyed by group code plus entry code). The first/previous/next/last buttons for each
' level run min/max subqueries, load the matching row into the fields and move focus. Leave events
' and lookup buttons read the row for a typed or picked code. Grava writes the group and then the
' entry inside one transaction, and Exclui deletes either one entry or a whole group after
' checking references in the company database. The two shared recordsets and the Enabled state of
' the two code masks act as the screen's mode: a disabled code mask means the record on screen was
' already loaded, and GravaGrupoCbo chooses insert or update from the group recordset's EOF.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports VBLibrary.VBRUN
Imports SULibrary
Imports VBLibrary.DAO
Imports SUControls
Public Class clrCboCargo
    Inherits SUControlador
    ''' <summary>
    ''' Group recordset, replaced by every group navigation, Leitura and LeituraCbo; GravaGrupoCbo
    ''' inserts when it is at EOF, so it must match the group code shown on screen.
    ''' </summary>
    Private snpfGrupoCboCargo As DAORecordset
    ''' <summary>
    ''' Entry recordset, replaced by entry navigation and LeituraCbo; Exclui reads its EOF to decide
    ''' whether the entry on screen exists.
    ''' </summary>
    Private snpfCboCargo As DAORecordset
    ''' <summary>
    ''' Set True at the start of GravaGrupoCbo; Grava commits only when this flag and locGravouCbo
    ''' both equal True.
    ''' </summary>
    Dim locGravouGrupoCbo As Short
    ''' <summary>
    ''' Set True by GravaCboCargo, or directly by Grava when only the group is being saved.
    ''' </summary>
    Dim locGravouCbo As Short

    Private LocCdCBOCargo As String = ""

    Dim locRetorno As Short

    ''' <summary>
    ''' Form controls wired to this controller; the public Subs below are named after the control
    ''' and event they handle.
    ''' </summary>
    Public WithEvents cmdCboAnterior As ISUCommandButton
    Public WithEvents mskCdGrupoCboCargo As ISUMask
    Public WithEvents mskcdCboCargo As ISUMask
    Public WithEvents txtdsCboCargo As ISUMask
    Public WithEvents txtDsGrupoCboCargo As ISUMask
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents cmdGrupoCboAnterior As ISUCommandButton
    Public WithEvents cmdPrimeiroCbo As ISUCommandButton
    Public WithEvents cmdPrimeiroGrupoCbo As ISUCommandButton
    Public WithEvents cmdProximoCbo As ISUCommandButton
    Public WithEvents cmdProximoGrupoCbo As ISUCommandButton
    Public WithEvents cmdUltimoCbo As ISUCommandButton
    Public WithEvents cmdUltimoGrupoCbo As ISUCommandButton

    ''' <summary>
    ''' The form passed here is kept by SUControlador and reached as Me.Form in every handler.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Previous entry within the current group: the subquery takes the highest entry code below the
    ''' one on screen, so entry codes 1, 3, 7 with 7 shown return 3; an empty code field gives Val 0
    ''' and finds no lower code.
    ''' </summary>
    Public Sub cmdCboAnterior_Click()
        Try
            cmdCboAnterior.Enabled = False
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            '-----> Existe Cbo Anterior ?
            If Not supCreateRecordset("Select * from CboCargo where CdCboCargo in" & _
                " (Select max(CdCboCargo) from CboCargo " & _
                " where CdGrupoCboCargo = " & Val(mskCdGrupoCboCargo.Text) & _
                " and cdCboCargo < " & Val(mskcdCboCargo.Text) & ")" & _
                " and CdGrupoCboCargo = " & Val(mskCdGrupoCboCargo.Text) & _
                " and cdCboCargo < " & Val(mskcdCboCargo.Text) & "", 0, glbDatabase, glbDataBaseODBC, TipoRecordsetPadrao, glbPlataforma, snpfCboCargo) Then
                Exit Sub
            End If

            ' No lower code exists, so the current entry stays on screen.
            If snpfCboCargo.EOF Then
                cmdCboAnterior.Enabled = True
                supVoltaCampo(txtdsCboCargo)
                Exit Sub
            Else
                ' The query yields at most the one row with that code; MovePrevious steps off it
                ' to BOF, and the BOF check below brings the cursor back to that same row.
                If mskcdCboCargo.Text = "" Then
                    snpfCboCargo.MoveLast(0)
                Else
                    snpfCboCargo.MovePrevious()
                End If
                If snpfCboCargo.BOF Then
                    snpfCboCargo.MoveFirst()
                End If
                mskcdCboCargo.Text = snpfCboCargo("cdCboCargo").Value
                txtdsCboCargo.Text = snpfCboCargo("dsCboCargo").Value
                ' Locking the entry code marks it as a loaded record, which Exclui and
                ' ProcuraCboCargo test through Enabled = False.
                mskcdCboCargo.Enabled = False
                supVoltaCampo(txtdsCboCargo)
            End If

            cmdCboAnterior.Enabled = True
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Fills the global lookup parameters read by supConsultaTabela, restricted to the entries of
    ''' the current group and ordered by code; the picked code comes back in glbItemSelect, and an
    ''' empty value means nothing was chosen.
    ''' </summary>
    Public Sub mskCdCboCargo_ButtonClick()
        Try
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            glbTituloConsulta = "CBO Cargo"
            glbNomeTabela = "CboCargo"
            glbCampo = "[CdCboCargo][DsCboCargo]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "CdCboCargo"
            glbSQL = "SELECT * FROM CboCargo WHERE CdGrupoCboCargo = " & Val(mskCdGrupoCboCargo.Text) & " Order by cdCboCargo"
            glbNomeDatabase = ""
            glbConnect = glbDataBaseODBC.Connect

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskcdCboCargo.Text = CStr(glbItemSelect)
                ' Reloads both group and entry recordsets for the picked code so the fields and
                ' the save mode match it.
                LeituraCbo()
                supVoltaCampo(txtdsCboCargo)
            Else
                supVoltaCampo(mskcdCboCargo)
            End If

            'Libera a tela
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Proposes the next free entry code only when the code is empty and a group has already been
    ''' filled, since SequenciaCbo searches within mskCdGrupoCboCargo.
    ''' </summary>
    Public Sub mskcdCboCargo_Enter()
        Try
            If mskcdCboCargo.Text = "" And txtDsGrupoCboCargo.Text <> "" Then
                SequenciaCbo()
            End If
            Exit Sub
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Group lookup, listed by description rather than code; a pick runs Leitura, which locks the
    ''' group code and moves on to the entry code.
    ''' </summary>
    Public Sub mskCdGrupoCboCargo_ButtonClick()
        Try
            'Alterar para o mouse ficar como uma ampulheta-enquanto espera carregar a consulta na tela, pois depois vai estar procurando no banco ,
            'e isso demora um pouco;

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            'Preenche variaveis que serao utilizadas na rotina de consulta.

            glbTituloConsulta = "Grupo do CBO"
            glbNomeTabela = "GrupoCboCargo"
            glbCampo = "[CdGrupoCboCargo][DsGrupoCboCargo]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "CdGrupoCboCargo"
            glbSQL = "Select * from GrupoCboCargo order by DsGrupoCboCargo"
            glbNomeDatabase = ""
            glbConnect = glbDataBaseODBC.Connect

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskCdGrupoCboCargo.Text = CStr(glbItemSelect)
                Leitura()
                supVoltaCampo(mskcdCboCargo)
            Else
                supVoltaCampo(mskCdGrupoCboCargo)
            End If

            'Libera a tela
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes either the loaded entry or the whole group. Both paths first need a group
    ''' description and no references in Cargo or EntidadeExterna, and both run the delete and the
    ''' log inside one transaction that rolls back on failure.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Dim sql As String
        On Error GoTo TrataErro

        If Trim(txtDsGrupoCboCargo.Text) = "" Then
            supVoltaCampo(txtDsGrupoCboCargo)
            Exit Sub
        Else
            ' ProcuraCboCargo checks the single entry code when the entry is loaded, otherwise any
            ' use of the group code.
            If ProcuraCboCargo(mskCdGrupoCboCargo.Text) = True Then
                supSMsgBox("Existe Cargo cadastrado com este Grupo.", vbExclamation + vbOKOnly)
                supVoltaCampo(txtDsGrupoCboCargo)
                Exit Sub
            End If

            ' The entry mask itself is passed, not its text, because ProcuraCboEntidade reads both
            ' its Enabled and Text to choose between an entry check and a group check.
            If ProcuraCboEntidade(mskCdGrupoCboCargo.Text, mskcdCboCargo) = True Then
                supSMsgBox("Existe Entidade Externa cadastrada com este Grupo.", vbExclamation + vbOKOnly)
                supVoltaCampo(txtDsGrupoCboCargo)
                Exit Sub
            End If

            ' A filled, locked entry code means an entry was loaded, so only that entry is
            ' deleted; any other state falls to the whole-group branch.
            If mskcdCboCargo.Text <> "" And mskcdCboCargo.Enabled = False Then
                ' snpfCboCargo holds the last entry read; EOF here means that code was not found
                ' in the group.
                If snpfCboCargo.EOF Then
                    MsgBox6("Registro não existe para exclusão.", vbExclamation, Nothing)
                    supVoltaCampo(txtdsCboCargo)
                    Exit Sub
                End If
                If supConfirmaExclusao() Then
                    ' Authorization is checked after the user confirms but before the transaction
                    ' opens, so refusing leaves nothing to roll back.
                    If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                        Exit Sub
                    End If
                    supBeginTrans()
                    sql = "Delete from CboCargo"
                    sql = sql & " where cdGrupoCboCargo =" & Val(mskCdGrupoCboCargo.Text)
                    sql = sql & " and cdCboCargo = " & Val(mskcdCboCargo.Text)
                    If Not supCreateRecordset(sql, 0, glbDatabase, glbDataBaseODBC, TipoRecordsetExclusao, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If
                    ' Log text is "EXC" plus the entry code padded to four digits, e.g. code 7
                    ' gives "EXCcdCBOCargo=0007".
                    supLogAtualizacao(sbbButtonBar.Menu, "EXC" & _
                              "cdCBOCargo" & "=" & Format6(mskcdCboCargo.Text, "0000", 0, 0))
                    DeletaFiltroResultadoCod(0, 0, 1)
                    DeletaFiltroResultadoCod(0, 0, 30)
                    supCommitTrans()
                    supLimpaForm(Me.Form)
                Else
                    supVoltaCampo(txtdsCboCargo)
                End If

            Else
                ' Group branch: the group row is deleted first and then all of its entries, both
                ' in the same transaction, so failure of either statement rolls back both.
                If supFMsgBox("Será excluído o Grupo do CBO e os números de CBO pertencentes as esse Grupo, confirma?", vbQuestion + vbYesNo, 0) = vbYes Then
                    Screen6.MousePointer = MousePointerConstants.vbHourglass
                    ' Log de acesso ao form
                    If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                        Exit Sub
                    End If
                    supBeginTrans()
                    sql = "Delete from GrupoCboCargo"
                    sql = sql & " where cdGrupoCboCargo =" & Val(mskCdGrupoCboCargo.Text)
                    If Not supCreateRecordset(sql, 0, glbDatabase, glbDataBaseODBC, TipoRecordsetExclusao, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If
                    sql = "Delete from CboCargo"
                    sql = sql & " where cdGrupoCboCargo =" & Val(mskCdGrupoCboCargo.Text)
                    If Not supCreateRecordset(sql, 0, glbDatabase, glbDataBaseODBC, TipoRecordsetExclusao, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If
                    supLogAtualizacao(sbbButtonBar.Menu, "EXC" & _
                        "cdGrupoCBOCargo" & "=" & Format6(mskCdGrupoCboCargo.Text, "0000", 0, 0))
                    DeletaFiltroResultadoCod(0, 0, 1)
                    DeletaFiltroResultadoCod(0, 0, 30)
                    supCommitTrans()
                    supLimpaForm(Me.Form)
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                Else
                    supVoltaCampo(mskcdCboCargo)
                    Exit Sub
                End If
            End If
        End If

        Exit Sub

' supVerificaErro decides recovery: 1 retries the failing statement through Resume, 2 clears the
' form, and other values end the handler.
TrataErro:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me.Form)
        End Select
    End Sub

    ''' <summary>
    ''' Saves the group and optionally one entry. The group description is required; an entry with
    ''' both fields empty means save the group only, while a half-filled entry or a zero code stops
    ''' with a message on the missing field.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim locCboCargo As Short

        If Trim(txtDsGrupoCboCargo.Text) = "" Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation + vbOKOnly)
            supVoltaCampo(txtDsGrupoCboCargo)
            Exit Sub
        Else
            ' True stored in a Short is -1, and the comparisons with True below test for that same
            ' -1.
            locCboCargo = True

            If mskcdCboCargo.Text = "" And txtdsCboCargo.Text = "" Then
                locCboCargo = 0
            ElseIf mskcdCboCargo.Text = "" And txtdsCboCargo.Text <> "" Or Val(mskcdCboCargo.Text) = 0 Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation + vbOKOnly)
                supVoltaCampo(mskcdCboCargo)
                Exit Sub
            ElseIf mskcdCboCargo.Text <> "" And txtdsCboCargo.Text = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation + vbOKOnly)
                supVoltaCampo(txtdsCboCargo)
                Exit Sub
            End If

            On Error GoTo Exibe_erro

            Screen6.MousePointer = MousePointerConstants.vbHourglass
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                Exit Sub
            End If

            ' The transaction opens before either write so the group and entry statements commit
            ' or roll back together; each Grava routine calls supRollback itself when its
            ' statement fails.
            supBeginTrans()

            ' Salva o GrupoCboCargo
            GravaGrupoCbo()

            If locGravouGrupoCbo = True Then
                sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
                If locCboCargo = True Then
                    GravaCboCargo()
                Else
                    locGravouCbo = True
                End If
            End If

            If locGravouCbo = True And locGravouGrupoCbo = True Then
                DeletaFiltroResultadoCod(0, 0, 1)
                DeletaFiltroResultadoCod(0, 0, 30)

                supCommitTrans()
            End If

            ' The form is cleared after every save attempt that gets this far, committed or not.
            supLimpaForm(Me.Form)
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End If

        Exit Sub

' Same recovery codes as in Exclui, also resetting the cursor when the form is cleared.
Exibe_erro:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me.Form)
                Screen6.MousePointer = MousePointerConstants.vbDefault
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' Previous group: the subquery picks the highest group code below the one on screen; codes 2,
    ''' 5, 9 with 5 shown return 2, and an empty field gives Val 0 and no row.
    ''' </summary>
    Public Sub cmdGrupoCboAnterior_Click()
        Try
            cmdGrupoCboAnterior.Enabled = False
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            '-----> Existe Grupo Anterior
            If Not supCreateRecordset("Select * from GrupoCboCargo where cdGrupoCboCargo in" & _
                " (Select max(cdGrupoCboCargo) from GrupoCboCargo where cdGrupoCboCargo < " & Val(mskCdGrupoCboCargo.Text) & ")", 0, glbDatabase, glbDataBaseODBC, TipoRecordsetPadrao, glbPlataforma, snpfGrupoCboCargo) Then
                Exit Sub
            End If

            If snpfGrupoCboCargo.EOF Then
                mskCdGrupoCboCargo.Enabled = True
                cmdGrupoCboAnterior.Enabled = True
                supVoltaCampo(mskCdGrupoCboCargo)
                Exit Sub
            Else
                ' A single row is returned, so MovePrevious plus the BOF check below lands back on
                ' it.
                If mskCdGrupoCboCargo.Text = "" Then
                    snpfGrupoCboCargo.MoveLast(0)
                Else
                    snpfGrupoCboCargo.MovePrevious()
                End If
                If snpfGrupoCboCargo.BOF Then
                    snpfGrupoCboCargo.MoveFirst()
                End If
                mskCdGrupoCboCargo.Text = snpfGrupoCboCargo("cdGrupoCboCargo").Value
                txtDsGrupoCboCargo.Text = snpfGrupoCboCargo("dsGrupoCboCargo").Value
                ' Locks the group code and clears the entry fields so the user continues at the
                ' entry level of the new group.
                HabilitaDados()
                supVoltaCampo(mskcdCboCargo)
            End If

            cmdGrupoCboAnterior.Enabled = True
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Prints every group with its entries. The LEFT JOIN keeps groups that have no entries, and
    ''' ordering by group then entry lets one pass emit a header line whenever the group code
    ''' changes.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Dim locRS_GrupoCboCargoCbo As DAORecordset
        Dim locGrupo As String = ""
        Dim locCodigo As New VB6FixedString(3)

        Try
            '     -> Lê registro da tabela
            If Not supCreateRecordset("SELECT GrupoCboCargo.CdGrupoCboCargo, GrupoCboCargo.DsGrupoCboCargo, CboCargo.CdCboCargo, CboCargo.DsCboCargo FROM GrupoCboCargo" & _
                " LEFT JOIN cboCargo" & _
                " ON CboCargo.CdGrupoCboCargo = GrupoCboCargo.CdGrupoCboCargo" & _
                " ORDER BY GrupoCboCargo.CdGrupoCboCargo, CboCargo.CdCboCargo", 0, glbDatabase, glbDataBaseODBC, TipoRecordsetPadrao, glbPlataforma, locRS_GrupoCboCargoCbo) Then
                Exit Sub
            End If

            '     -> Verifica se tem Cbo cadastrado
            If locRS_GrupoCboCargoCbo.EOF Then
                supSMsgBox("Não existe Cbo cadastrado.", vbExclamation + vbOKOnly)
                locRS_GrupoCboCargoCbo.Close()
                Exit Sub
            End If

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            If supInicializaRelatorio(19, "<@" & glbNomeEmpresa & "@>" & "<@Data Ref.: " & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then
                ' glbRelatorioCancelado is checked on every row so a cancel stops printing before
                ' the next line.
                While Not (locRS_GrupoCboCargoCbo.EOF)
                    If glbRelatorioCancelado Then
                        Exit While
                    End If

                    ' & "" turns a Null into an empty string for the comparison; because locGrupo
                    ' starts empty, the first row always prints a header.
                    If locRS_GrupoCboCargoCbo("cdGrupoCboCargo").Value & "" <> locGrupo Then
                        supImprimeLinha("", "")
                        locGrupo = locRS_GrupoCboCargoCbo("cdGrupoCboCargo").Value
                        glbColunas(1).dsTexto = "Grupo:"
                        glbColunas(2).dsTexto = " "
                        ' Header line is a blank line, then "Grupo:" and the group code padded to
                        ' four digits with its description, e.g. group 2 gives "0002-" followed by
                        ' the description.
                        locCodigo.Value = Format6(locRS_GrupoCboCargoCbo("cdGrupoCboCargo").Value, "0000", 0, 0)
                        glbColunas(3).dsTexto = locCodigo.Value & "-" & locRS_GrupoCboCargoCbo("dsGrupoCboCargo").Value
                        supMontaImprimeLinhaDetalhe()
                    End If

                    glbColunas(1).dsTexto = ""
                    glbColunas(2).dsTexto = " "
                    ' A group with no entries comes through the join with a Null description and
                    ' prints one blank detail line under its header.
                    If IsNull(locRS_GrupoCboCargoCbo("dsCboCargo").Value) Then
                        glbColunas(3).dsTexto = " "
                    Else
                        ' Entry lines are indented six spaces with the code padded to two digits,
                        ' e.g. entry 4 gives "      04-" followed by the description.
                        glbColunas(3).dsTexto = Space(6) & Format6(locRS_GrupoCboCargoCbo("cdCboCargo").Value, "00", 0, 0) & "-" & locRS_GrupoCboCargoCbo("dsCboCargo").Value
                    End If
                    supMontaImprimeLinhaDetalhe()
                    locRS_GrupoCboCargoCbo.MoveNext()
                End While

                supFinalizaRelatorio(Nothing)
            End If
            locRS_GrupoCboCargoCbo.Close()
            ' Focus goes back to the first field still open, in order group code, entry code,
            ' description.
            If mskCdGrupoCboCargo.Enabled Then
                supVoltaCampo(mskCdGrupoCboCargo)
            ElseIf mskcdCboCargo.Enabled Then
                supVoltaCampo(mskcdCboCargo)
            Else
                supVoltaCampo(txtdsCboCargo)
            End If

            Screen6.MousePointer = MousePointerConstants.vbDefault
            locRS_GrupoCboCargoCbo = Nothing
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Limpa_form clears only the entry when an entry is loaded, or the group too otherwise; when
    ''' the group code ends empty, the next free group code is proposed.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            Limpa_form()
            If mskCdGrupoCboCargo.Text = "" Then
                sequencia()
                supVoltaCampo(mskCdGrupoCboCargo)
            Else
                supVoltaCampo(mskcdCboCargo)
            End If
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' First entry of the current group, taken by the lowest entry code stored under that group
    ''' code.
    ''' </summary>
    Public Sub cmdPrimeiroCbo_Click()
        Try
            Dim wSql As String

            cmdPrimeiroCbo.Enabled = False
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            wSql = "Select * from CboCargo where CdCboCargo in"
            wSql = wSql & " (Select min(CdCboCargo) from CboCargo where CdGrupoCboCargo = " & Val(mskCdGrupoCboCargo.Text) & ")" & " and CdGrupoCboCargo = " & Val(mskCdGrupoCboCargo.Text)

            '----> Lê primeiro Cbo
            If Not supCreateRecordset(wSql, 0, glbDatabase, glbDataBaseODBC, TipoRecordsetPadrao, glbPlataforma, snpfCboCargo) Then
                Exit Sub
            End If

            ' An empty group leaves the entry code open so a new code can be typed.
            If snpfCboCargo.EOF Then
                mskcdCboCargo.Enabled = True
                cmdPrimeiroCbo.Enabled = True
                supVoltaCampo(mskcdCboCargo)
                Exit Sub
            Else
                snpfCboCargo.MoveFirst()
                mskcdCboCargo.Text = snpfCboCargo("cdCboCargo").Value
                txtdsCboCargo.Text = snpfCboCargo("dsCboCargo").Value
                supVoltaCampo(txtdsCboCargo)
            End If

            cmdPrimeiroCbo.Enabled = True
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' First group, taken by the lowest group code in the table.
    ''' </summary>
    Public Sub cmdPrimeiroGrupoCbo_Click()
        Try
            cmdPrimeiroGrupoCbo.Enabled = False
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            '----> Lê primeiro Grupo
            If Not supCreateRecordset("Select * from GrupoCboCargo where CdGrupoCboCargo in " & " (Select min(CdGrupoCboCargo) from GrupoCboCargo)", 0, glbDatabase, glbDataBaseODBC, TipoRecordsetPadrao, glbPlataforma, snpfGrupoCboCargo) Then
                Exit Sub
            End If

            ' An empty table reopens the group code for typing.
            If snpfGrupoCboCargo.EOF Then
                mskCdGrupoCboCargo.Enabled = True
                cmdPrimeiroGrupoCbo.Enabled = True
                supVoltaCampo(mskCdGrupoCboCargo)
                Exit Sub
            Else
                snpfGrupoCboCargo.MoveFirst()
                mskCdGrupoCboCargo.Text = snpfGrupoCboCargo("cdGrupoCboCargo").Value
                txtDsGrupoCboCargo.Text = snpfGrupoCboCargo("dsGrupoCboCargo").Value
                ' Locks the group code and clears the entry fields ready for entry work.
                HabilitaDados()
                supVoltaCampo(mskcdCboCargo)
            End If

            cmdPrimeiroGrupoCbo.Enabled = True
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Next entry within the group: the subquery takes the lowest entry code above the one on
    ''' screen, so codes 1, 3, 7 with 3 shown return 7; an empty field gives Val 0, so the lowest
    ''' code above 0 is chosen.
    ''' </summary>
    Public Sub cmdProximoCbo_Click()
        Try
            cmdProximoCbo.Enabled = False
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            If Not supCreateRecordset("Select * from CboCargo where CdCboCargo in" & _
                " (Select min(CdCboCargo) from CboCargo " & _
                " where CdGrupoCboCargo = " & Val(mskCdGrupoCboCargo.Text) & _
                " and cdCboCargo > " & Val(mskcdCboCargo.Text) & ")" & _
                " and CdGrupoCboCargo = " & Val(mskCdGrupoCboCargo.Text) & _
                " and cdCboCargo > " & Val(mskcdCboCargo.Text) & "", 0, glbDatabase, glbDataBaseODBC, TipoRecordsetPadrao, glbPlataforma, snpfCboCargo) Then
                Exit Sub
            End If

            If snpfCboCargo.EOF Then
                cmdProximoCbo.Enabled = True
                supVoltaCampo(txtdsCboCargo)
                Exit Sub
            Else
                ' At most one row comes back, so MoveNext steps past it and the EOF check below
                ' returns the cursor to it.
                If mskcdCboCargo.Text = "" Then
                    snpfCboCargo.MoveFirst()
                Else
                    snpfCboCargo.MoveNext()
                End If
                If snpfCboCargo.EOF Then
                    snpfCboCargo.MoveLast(0)
                End If
                mskcdCboCargo.Text = snpfCboCargo("cdCboCargo").Value
                txtdsCboCargo.Text = snpfCboCargo("dsCboCargo").Value
                mskcdCboCargo.Enabled = False
                supVoltaCampo(txtdsCboCargo)
            End If

            cmdProximoCbo.Enabled = True
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Next group: the lowest group code above the one on screen; an empty field finds the lowest
    ''' code above 0.
    ''' </summary>
    Public Sub cmdProximoGrupoCbo_Click()
        Try
            cmdProximoGrupoCbo.Enabled = False
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            '-----> Existe Grupo Próximo ?
            If Not supCreateRecordset("Select * from GrupoCboCargo where cdGrupoCboCargo in" & _
                " (Select min(cdGrupoCboCargo) from GrupoCboCargo where cdGrupoCboCargo > " & Val(mskCdGrupoCboCargo.Text) & ")", 0, glbDatabase, glbDataBaseODBC, TipoRecordsetPadrao, glbPlataforma, snpfGrupoCboCargo) Then
                Exit Sub
            End If

            If snpfGrupoCboCargo.EOF Then
                mskCdGrupoCboCargo.Enabled = True
                cmdProximoGrupoCbo.Enabled = True
                supVoltaCampo(mskCdGrupoCboCargo)
                Exit Sub
            Else
                ' The one-row recordset is walked the same way as for the entry: MoveNext then
                ' MoveLast on EOF lands on the single row.
                If mskCdGrupoCboCargo.Text = "" Then
                    snpfGrupoCboCargo.MoveFirst()
                Else
                    snpfGrupoCboCargo.MoveNext()
                End If
                If snpfGrupoCboCargo.EOF Then
                    snpfGrupoCboCargo.MoveLast(0)
                End If
                mskCdGrupoCboCargo.Text = snpfGrupoCboCargo("cdGrupoCboCargo").Value
                txtDsGrupoCboCargo.Text = snpfGrupoCboCargo("dsGrupoCboCargo").Value
                HabilitaDados()
                supVoltaCampo(mskcdCboCargo)
            End If

            cmdProximoGrupoCbo.Enabled = True
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Last entry of the current group, taken by the highest entry code stored under that group
    ''' code.
    ''' </summary>
    Public Sub cmdUltimoCbo_Click()
        Try
            cmdUltimoCbo.Enabled = False
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            '----> Existe Cbo ?
            If Not supCreateRecordset("Select * from CboCargo where CdCboCargo in" & " (Select max(CdCboCargo) from CboCargo where CdGrupoCboCargo = " & Val(mskCdGrupoCboCargo.Text) & ")" & " and CdGrupoCboCargo = " & Val(mskCdGrupoCboCargo.Text), 0, glbDatabase, glbDataBaseODBC, TipoRecordsetPadrao, glbPlataforma, snpfCboCargo) Then
                Exit Sub
            End If

            If snpfCboCargo.EOF Then
                mskcdCboCargo.Enabled = True
                cmdUltimoCbo.Enabled = True
                supVoltaCampo(mskcdCboCargo)
                Exit Sub
            Else
                snpfCboCargo.MoveLast(0)
                mskcdCboCargo.Text = snpfCboCargo("cdCboCargo").Value
                txtdsCboCargo.Text = snpfCboCargo("dsCboCargo").Value
                mskcdCboCargo.Enabled = False
                supVoltaCampo(txtdsCboCargo)
            End If

            cmdUltimoCbo.Enabled = True
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Last group, taken by the highest group code in the table.
    ''' </summary>
    Public Sub cmdUltimoGrupoCbo_Click()
        Try
            cmdUltimoGrupoCbo.Enabled = False
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            '----> Lê ultimo Grupo
            If Not supCreateRecordset("Select * from GrupoCboCargo where CdGrupoCboCargo in " & " (Select max(CdGrupoCboCargo) from GrupoCboCargo)", 0, glbDatabase, glbDataBaseODBC, TipoRecordsetPadrao, glbPlataforma, snpfGrupoCboCargo) Then
                Exit Sub
            End If

            If snpfGrupoCboCargo.EOF Then
                mskCdGrupoCboCargo.Enabled = True
                cmdUltimoGrupoCbo.Enabled = True
                supVoltaCampo(mskCdGrupoCboCargo)
                Exit Sub
            Else
                snpfGrupoCboCargo.MoveLast(0)
                mskCdGrupoCboCargo.Text = snpfGrupoCboCargo("cdGrupoCboCargo").Value
                txtDsGrupoCboCargo.Text = snpfGrupoCboCargo("dsGrupoCboCargo").Value
                HabilitaDados()
                supVoltaCampo(mskcdCboCargo)
            End If

            cmdUltimoGrupoCbo.Enabled = True
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Opens both shared recordsets on their whole tables so they exist before any handler closes
    ''' or tests them, then clears the screen and proposes the first free group code.
    ''' </summary>
    Public Sub Form_Load()
        Try
            ajustaPropriedadesPadrao(Me.Form)
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            glbSQL = "GrupoCboCargo"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordsetPadrao, glbPlataforma, snpfGrupoCboCargo) Then
                Exit Sub
            End If

            glbSQL = "CboCargo"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordsetPadrao, glbPlataforma, snpfCboCargo) Then
                Exit Sub
            End If

            Limpa_form()

            sequencia()

            Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Releases the two shared recordsets opened in Form_Load and replaced by navigation.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)
        Try
            snpfGrupoCboCargo.Close()
            snpfCboCargo.Close()
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Writes one entry: it reads the row for the current group and entry code, then builds an
    ''' INSERT when none exists or an UPDATE otherwise. Example: group 2, entry 5, description Ab
    ''' gives INSERT INTO CboCargo (cdGrupoCboCargo, CdCboCargo, DsCboCargo) VALUES (2, 5, "Ab").
    ''' </summary>
    Private Sub GravaCboCargo()
        Dim cmd As String
        Dim locInc As Short
        cmd = ""
        ' Set before any work, so Grava sees the entry as handled whenever this routine runs.
        locGravouCbo = True
        cmd = "Select * from CboCargo where CdGrupoCboCargo = " & Val(mskCdGrupoCboCargo.Text)
        cmd = cmd & " and cdCboCargo = " & Val(mskcdCboCargo.Text)
        Dim snp_Grava1 As DAORecordset
        If Not supCreateRecordset(cmd, 0, glbDatabase, glbDataBaseODBC, TipoRecordsetPadrao, glbPlataforma, snp_Grava1) Then
            Exit Sub
        End If
        If snp_Grava1.EOF Then
            cmd = "INSERT INTO CboCargo ("
            cmd = cmd & "cdGrupoCboCargo, "
            cmd = cmd & "CdCboCargo, "
            cmd = cmd & "DsCboCargo) "
            cmd = cmd & " VALUES ("
            cmd = cmd & Val(mskCdGrupoCboCargo.Text)
            cmd = cmd & ", " & Val(mskcdCboCargo.Text)
            ' The description is passed through supDuplicaAspas and wrapped in double quotes to
            ' form the SQL text literal.
            cmd = cmd & ", " & Chr(34) & supDuplicaAspas(txtdsCboCargo.Text) & Chr(34)
            cmd = cmd & ")"
            locInc = True
        Else
            cmd = "UPDATE CboCargo SET "
            cmd = cmd & "cdGrupoCboCargo = " & Val(mskCdGrupoCboCargo.Text)
            cmd = cmd & ", CdCboCargo = " & Val(mskcdCboCargo.Text)
            cmd = cmd & ", DsCboCargo = " & Chr(34) & supDuplicaAspas(txtdsCboCargo.Text) & Chr(34)
            cmd = cmd & " WHERE "
            cmd = cmd & "CdGrupoCboCargo = " & Val(mskCdGrupoCboCargo.Text)
            cmd = cmd & " AND " & "CdCboCargo = " & Val(mskcdCboCargo.Text)
            locInc = False
        End If
        ' A failed write rolls back the whole transaction, including the group statement already
        ' run by GravaGrupoCbo.
        If Not supCreateRecordset(cmd, 0, glbDatabase, glbDataBaseODBC, TipoRecordsetAtualizacao, glbPlataforma) Then
            supRollback()
        Else
            supLogAtualizacao(sbbButtonBar.Menu, IIf(locInc = True, "INC" & _
                "CdCboCargo" & "=" & mskCdGrupoCboCargo.Text, "ALT" & _
                "CdCboCargo" & "=" & mskCdGrupoCboCargo.Text))
        End If

    End Sub

    ''' <summary>
    ''' Writes the group row as an INSERT when snpfGrupoCboCargo is at EOF and as an UPDATE
    ''' otherwise. That recordset must therefore have been read for the code on screen, which
    ''' Leitura does when the group code is left or picked.
    ''' </summary>
    Private Sub GravaGrupoCbo()
        Dim cmd As String
        Dim locInc As Short
        cmd = ""
        locGravouGrupoCbo = True
        If snpfGrupoCboCargo.EOF Then
            '----> INSERT INTO GrupoCboCargo
            cmd = "INSERT INTO GrupoCboCargo ("
            cmd = cmd & "DsGrupoCboCargo, "
            cmd = cmd & "cdGrupoCboCargo) "
            cmd = cmd & " VALUES ("
            ' Example: group 9 with description Xy gives INSERT INTO GrupoCboCargo
            ' (DsGrupoCboCargo, cdGrupoCboCargo) VALUES ("Xy", 9).
            cmd = cmd & Chr(34) & supDuplicaAspas(txtDsGrupoCboCargo.Text) & Chr(34)
            cmd = cmd & ", " & Val(mskCdGrupoCboCargo.Text)
            cmd = cmd & ")"
            locInc = True
        Else
            '----> UPDATE GrupoCboCargo
            cmd = "UPDATE GrupoCboCargo SET "
            cmd = cmd & "DsGrupoCboCargo = " & Chr(34) & supDuplicaAspas(txtDsGrupoCboCargo.Text) & Chr(34)
            cmd = cmd & ", cdGrupoCboCargo = " & Val(mskCdGrupoCboCargo.Text)
            cmd = cmd & " WHERE "
            cmd = cmd & "CdGrupoCboCargo = " & Val(mskCdGrupoCboCargo.Text)
            locInc = False
        End If

        If Not supCreateRecordset(cmd, 0, glbDatabase, glbDataBaseODBC, TipoRecordsetAtualizacao, glbPlataforma) Then
            supRollback()
        Else
            supLogAtualizacao(sbbButtonBar.Menu, IIf(locInc = True,
                "INC" & "cdGrupoCboCargo" & "=" & mskCdGrupoCboCargo.Text,
                "ALT" & "cdGrupoCboCargo" & "=" & mskCdGrupoCboCargo.Text))
        End If

    End Sub

    ''' <summary>
    ''' Prepares the screen after a group is loaded by navigation: maintenance buttons follow the
    ''' user's permissions, the group code is locked, and the entry fields are opened and cleared.
    ''' </summary>
    Private Sub HabilitaDados()
        ' Habilita/Desabilita Botoes de manutencao
        sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
        sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
        sbbButtonBar.Buttons.Item("Limpa").Enabled = True

        ' Desabilita campo
        mskCdGrupoCboCargo.Enabled = False
        mskcdCboCargo.Enabled = True

        mskcdCboCargo.Clear()
        txtdsCboCargo.Clear()
    End Sub

    ''' <summary>
    ''' Reads the group for the typed or picked code into the shared recordset. The group code is
    ''' locked even when not found, so a new code goes on to description entry with Grava enabled,
    ''' and Exclui is enabled only for a group that exists.
    ''' </summary>
    Private Sub Leitura()
        ' Recupera Grupo de Cbo
        If Not supCreateRecordset("Select * from GrupoCboCargo " & _
            "where CdGrupoCboCargo = " & Val(mskCdGrupoCboCargo.Text), 0, glbDatabase, glbDataBaseODBC, TipoRecordsetPadrao, glbPlataforma, snpfGrupoCboCargo) Then
            Exit Sub
        End If
        ' Habilita/Desabilita Botões de Manutenção
        sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
        mskCdGrupoCboCargo.Enabled = False
        ' Leitura
        If Not snpfGrupoCboCargo.EOF Then
            txtDsGrupoCboCargo.Text = snpfGrupoCboCargo("dsGrupoCboCargo").Value
            sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            supVoltaCampo(mskcdCboCargo)
        End If
    End Sub

    ''' <summary>
    ''' Rereads the group recordset before reading the entry so a later GravaGrupoCbo updates the
    ''' existing group instead of inserting it.
    ''' </summary>
    Private Sub LeituraCbo()
        snpfGrupoCboCargo.Close()
        If Not supCreateRecordset("Select * from GrupoCboCargo where " & _
            "CdGrupoCboCargo = " & Val(mskCdGrupoCboCargo.Text), 0, glbDatabase, glbDataBaseODBC, TipoRecordsetPadrao, glbPlataforma, snpfGrupoCboCargo) Then
            Exit Sub
        End If
        ' Recupera Cbo Cargo
        If Not supCreateRecordset("Select * from CboCargo where " & _
            "CdCboCargo = " & Val(mskcdCboCargo.Text) & _
            " and CdGrupoCboCargo = " & Val(mskCdGrupoCboCargo.Text), 0, glbDatabase, glbDataBaseODBC, TipoRecordsetPadrao, glbPlataforma, snpfCboCargo) Then
            Exit Sub
        End If
        ' The entry code is locked whether or not the entry exists; when it does not, the
        ' description is cleared for a new entry.
        mskcdCboCargo.Enabled = False
        ' Leitura
        If Not snpfCboCargo.EOF Then
            txtdsCboCargo.Text = snpfCboCargo("dsCboCargo").Value
            supVoltaCampo(txtdsCboCargo)
        Else
            txtdsCboCargo.Clear()
        End If
    End Sub

    ''' <summary>
    ''' mskcdCboCargo.Enabled is the mode test here: an open entry code means no entry is loaded, so
    ''' the group is cleared too. With an entry loaded, a first clear empties only the entry and
    ''' reopens its code, and a second clear then empties the group.
    ''' </summary>
    Private Sub Limpa_form()
        Try
            ' Limpa o Form se o Grupo de Cbo Estiver habilitado
            If mskcdCboCargo.Enabled Then
                mskCdGrupoCboCargo.Clear()
                txtDsGrupoCboCargo.Clear()
                ' Desabilita botões de manutenção
                sbbButtonBar.Buttons.Item("Grava").Enabled = False
                sbbButtonBar.Buttons.Item("Exclui").Enabled = False
                ' Permite a digitação dos campos chaves
                mskCdGrupoCboCargo.Enabled = True
            End If
            mskcdCboCargo.Clear()
            txtdsCboCargo.Clear()
            mskcdCboCargo.Enabled = True
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Leaving toward any navigation button skips the lookup, so the button's own read is not
    ''' preceded by a LeituraCbo for the code being left.
    ''' </summary>
    Public Sub mskcdCboCargo_Leave()
        Try
            If Me.Form.ActiveControl6 Is cmdProximoCbo Then
                Exit Sub
            End If
            If Me.Form.ActiveControl6 Is cmdCboAnterior Then
                Exit Sub
            End If
            If Me.Form.ActiveControl6 Is cmdPrimeiroCbo Then
                Exit Sub
            End If
            If Me.Form.ActiveControl6 Is cmdUltimoCbo Then
                Exit Sub
            End If
            If Me.Form.ActiveControl6 Is cmdProximoGrupoCbo Then
                Exit Sub
            End If
            If Me.Form.ActiveControl6 Is cmdGrupoCboAnterior Then
                Exit Sub
            End If
            If Me.Form.ActiveControl6 Is cmdPrimeiroGrupoCbo Then
                Exit Sub
            End If
            If Me.Form.ActiveControl6 Is cmdUltimoGrupoCbo Then
                Exit Sub
            End If
            If Not supValidaCampo(mskcdCboCargo) Then
                Exit Sub
            End If
            ' Only a nonzero code is read; an empty or zero code leaves the fields as they are.
            If mskcdCboCargo.Text <> "" And Val(mskcdCboCargo.Text) <> 0 Then
                LeituraCbo()
            End If
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same navigation skip for the group buttons; after validation, a filled group code is read by
    ''' Leitura.
    ''' </summary>
    Public Sub mskCdGrupoCboCargo_Leave()
        Try
            If Me.Form.ActiveControl6 Is cmdProximoGrupoCbo Then
                Exit Sub
            End If
            If Me.Form.ActiveControl6 Is cmdGrupoCboAnterior Then
                Exit Sub
            End If
            If Me.Form.ActiveControl6 Is cmdPrimeiroGrupoCbo Then
                Exit Sub
            End If
            If Me.Form.ActiveControl6 Is cmdUltimoGrupoCbo Then
                Exit Sub
            End If
            If Not supValidaCampo(mskCdGrupoCboCargo) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(mskCdGrupoCboCargo) Then
                Exit Sub
            End If
            Leitura()
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when EntidadeExterna, in the company database, refers to this group: NrCampo1
    ''' holds the group code and NrCampo2 the entry code. With the entry mask locked, the check
    ''' matches the entry and its group; otherwise it matches any row of the group.
    ''' </summary>
    Private Function ProcuraCboEntidade(ByVal mskCdGrupoCboCargo, ByVal mskCdCboCargo) As Object
        Dim rs As DAORecordset
        ProcuraCboEntidade = False
        If mskCdCboCargo.Enabled = False Then
            If Not supCreateRecordset("SELECT NrCampo2 from EntidadeExterna where NrCampo2 =" & Val(mskCdCboCargo.Text) & "And NrCampo1 = " & Val(mskCdGrupoCboCargo), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordsetPadrao, glbPlataforma, rs) Then
                Exit Function
            End If
        Else
            If Not supCreateRecordset("SELECT NrCampo1 from EntidadeExterna where NrCampo1 =" & Val(mskCdGrupoCboCargo), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordsetPadrao, glbPlataforma, rs) Then
                Exit Function
            End If
        End If
        If Not rs.EOF Then
            ProcuraCboEntidade = True
        End If
        rs.Close()
    End Function

    ''' <summary>
    ''' Returns True when Cargo, in the company database, uses the loaded entry code when the entry
    ''' mask is locked, or the group code otherwise; the parameter carries the group code text and
    ''' hides the field of the same name.
    ''' </summary>
    Private Function ProcuraCboCargo(ByVal mskCdGrupoCboCargo) As Object
        Dim rs As DAORecordset
        ProcuraCboCargo = False
        If mskcdCboCargo.Enabled = False Then
            If Not supCreateRecordset("SELECT CdCboCargo from Cargo where CdCboCargo =" & Val(mskcdCboCargo.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordsetPadrao, glbPlataforma, rs) Then
                Exit Function
            End If
        Else
            If Not supCreateRecordset("SELECT CdGrupoCboCargo from Cargo where CdGrupoCboCargo =" & Val(mskCdGrupoCboCargo), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordsetPadrao, glbPlataforma, rs) Then
                Exit Function
            End If
        End If
        If Not rs.EOF Then
            ProcuraCboCargo = True
        End If
        rs.Close()
    End Function

    ''' <summary>
    ''' Finds the lowest unused group code. The first SELECT yields 1 while code 1 is absent, the
    ''' second yields the lowest code whose successor is absent plus one, and ascending order puts
    ''' the smaller on top. Codes 1, 2, 4 give 3; codes 2, 3 give 1.
    ''' </summary>
    Private Sub sequencia()
        Dim rs As DAORecordset

        If Not supCreateRecordset(" SELECT 1 AS UltimoCod FROM GrupoCboCargo WHERE NOT EXISTS (SELECT 1 FROM GrupoCboCargo WHERE cdGrupoCboCargo = 1)" & _
            " Union" & _
            " SELECT MIN(cdGrupoCboCargo)+1 as UltimoCod" & _
            " FROM GrupoCboCargo TP1" & _
            " WHERE Not Exists (SELECT 1 FROM GrupoCboCargo TP2" & _
            " WHERE (TP1.cdGrupoCboCargo+1) = TP2.cdGrupoCboCargo)" & _
            " ORDER BY UltimoCod ASC", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordsetPadrao, glbPlataforma, rs) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If
        ' On an empty table the MIN part still returns one row, holding Null, so the code falls
        ' back to 1.
        If Not IsNull(rs("UltimoCod").Value) Then
            mskCdGrupoCboCargo.Text = rs("UltimoCod").Value
        Else
            mskCdGrupoCboCargo.Text = "1"
        End If
        rs.Close()
    End Sub

    ''' <summary>
    ''' Same gap search as sequencia, limited to the entries of the current group; entries 1, 2, 5
    ''' give 3, and an empty group gives a Null MIN, so 1 is used.
    ''' </summary>
    Private Sub SequenciaCbo()
        Dim rs As DAORecordset

        If Not supCreateRecordset("SELECT 1 AS ProximoCodigo FROM CboCargo" & _
            " WHERE NOT EXISTS (SELECT 1 FROM CboCargo WHERE cdCboCargo = 1 AND cdGrupoCBOCargo =" & Val(mskCdGrupoCboCargo.Text) & ") UNION" & _
            " SELECT MIN(cdCboCargo)+1 as ProximoCodigo FROM CboCargo H1" & _
            " WHERE NOT EXISTS (SELECT 1 FROM CboCargo H2 WHERE (H1.cdCboCargo+1) = H2.cdCboCargo AND cdGrupoCBOCargo =" & Val(mskCdGrupoCboCargo.Text) & ")" & _
            " AND cdGrupoCBOCargo =" & Val(mskCdGrupoCboCargo.Text), 0, glbDatabase, glbDataBaseODBC, TipoRecordsetPadrao, glbPlataforma, rs) Then Exit Sub
        If rs.EOF Then
            mskcdCboCargo.Text = "1"
        Else
            rs.MoveFirst()
            If Not IsNull(rs("ProximoCodigo").Value) Then
                mskcdCboCargo.Text = rs("ProximoCodigo").Value
            Else
                mskcdCboCargo.Text = "1"
            End If
        End If
        rs.Close()
    End Sub

    ''' <summary>
    ''' An entry code without a description is refused when the description field is left.
    ''' </summary>
    Public Sub txtdsCboCargo_Leave()
        Try
            If Not supValidaCampo(txtdsCboCargo) Then
                Exit Sub
            End If
            If mskcdCboCargo.Text <> "" And txtdsCboCargo.Text = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation + vbOKOnly)
                supVoltaCampo(txtdsCboCargo)
                Exit Sub
            End If
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The group description is validated and must be filled before focus moves on.
    ''' </summary>
    Public Sub txtDsGrupoCboCargo_Leave()
        Try
            If Not supValidaCampo(txtDsGrupoCboCargo) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(txtDsGrupoCboCargo) Then
                Exit Sub
            End If
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
