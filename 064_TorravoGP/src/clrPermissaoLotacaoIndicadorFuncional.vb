' Lets an operator limit which lotações (organogram units) a user may access under one functional
' indicator, stored as USUARIO_INDICADOR_FUNCIONAL rows keyed by user, indicator and sequence.
' Input flows from indicator to organogram to user: each field's Leave handler checks the value
' against the company database and enables the next. Leitura and then Lelotacao load every lotação
' of the chosen organogram into the 1-based LocLotacao array, and the grid reads that array
' through its Fetch events. Toggling the permission column pushes 'Sim' down to sub-levels and,
' through AtualizaNiveis, up to parents whose only child is permitted. Grava replaces the user's
' rows for that organogram in a transaction; Exclui removes them all, which by Grava's own message
' leaves the user with access to every lotação.
Imports VBLibrary
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6StringMethods
Imports VBLibrary.VB6Variant
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VBRUN
Imports SULibrary
Imports SULibrary.flsESocial
Imports GP.Global

Imports Torravo.GP.modGPLIB
Imports Torravo.GP.modComum
Imports Torravo.GP.modPRINCIPA
Imports SULibrary.modSUSQL

Imports SULibrary.modSUGRID
Imports SULibrary.modSULIB
Imports System.Windows.Forms
''' <summary>
''' Keeps the form state between events: the chosen codes live in the three mask controls and the
''' lotação tree lives in LocLotacao.
''' </summary>
Public Class clrPermissaoLotacaoIndicadorFuncional
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Entry order is mskIndicadorFuncional, then mskcdOrganograma, then mskCdUsuario; each field
    ''' is enabled only after the one before it passes validation.
    ''' </summary>
    Public WithEvents mskcdOrganograma As SUControls.ISUMask
    Public WithEvents mskIndicadorFuncional As SUControls.ISUMask
    Public WithEvents mskCdUsuario As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    ''' <summary>
    ''' The grid is unbound: Rows is set to the array size and trgLotacao_Fetch supplies the cell
    ''' text. Column 5 shows the permission flag and column 4, kept hidden, shows the sequence.
    ''' </summary>
    Public WithEvents trgLotacao As SUControls.ISUGrid

    Dim snpUsuario As DAORecordset
    Dim snpOrganograma As DAORecordset
    Dim snpNivel As DAORecordset
    Dim snpLotacao As DAORecordset

    Dim locPrincipal As Short
    ''' <summary>
    ''' Edit mask of the current organogram. Each '.' separates two levels and every other character
    ''' matches one character of the unmasked code, which AtualizaNiveis relies on to work out a
    ''' parent's prefix length.
    ''' </summary>
    Dim LocMascara As String
    Dim locContador As Short
    Dim Locnovotexto As String
    Dim locUltimoNivel As Short
    Dim locConta As Short
    ''' <summary>
    ''' Receives the second result of supTiraMascara. Several methods share it, so each one reads it
    ''' straight after its own call.
    ''' </summary>
    Dim locRetorno As Short
    Dim locTeste As String
    Dim LocCdLotacao As Object
    ''' <summary>
    ''' Deepest level (highest cdNivel) of the current organogram. It is 0 when Nivel has no rows
    ''' and 1 when the query fails.
    ''' </summary>
    Dim locMaiorNivel As Short
    ''' <summary>
    ''' Index 0 is never filled. Lelotacao grows the array by one slot per record, so record n sits
    ''' at index n and matches grid row n.
    ''' </summary>
    Dim LocLotacao() As TypLotacao_Private
    ''' <summary>
    ''' One grid row per lotação. inPermite is 'Sim' or empty. nrSequencia is the indicator
    ''' sequence, or 0 when the lotação has no cdLocal. TemSeqIndicador is 1 when the lotação, or a
    ''' code under it, is on the deepest level, and 0 otherwise.
    ''' </summary>
    Friend Structure TypLotacao_Private
        Public cdLotacao As String
        Public nmLotacao As String
        Public SgLotacao As String
        Public nrSequencia As String
        Public dsSequencia As String
        Public inPermite As String
        Public nrNivel As String
        Public TemSeqIndicador As Short
    End Structure

    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Re-derives inPermite for the whole tree after any change. The first pass walks levels from
    ''' deepest to 1. For each permitted row with no sibling under the same parent, it calls
    ''' AtualizaSubNiveis on the parent and on the parent's other-level rows, so an only child that
    ''' is 'Sim' makes its parent 'Sim'. That promotion can then climb again when the outer loop
    ''' reaches the parent's level. The second pass pushes 'Sim' from every permitted non-deepest
    ''' row down to its descendants. Nothing runs for a single-level organogram.
    ''' </summary>
    Private Sub AtualizaNiveis()
        Dim locUltimo As Short
        Dim linha As Short
        Dim locIndice As Short
        Dim locVirgGuarda As Short
        Dim locVirgFim As Short
        If locMaiorNivel > 1 Then
            For locUltimo = locMaiorNivel To 1 Step -1
                For linha = UBound6(LocLotacao, 1) To 1 Step -1
                    If LocLotacao(linha).inPermite = "Sim" AndAlso
                        CShort(LocLotacao(linha).nrNivel) = locUltimo Then
                        ' locVirgGuarda ends as the unmasked length of the parent's code: the loop
                        ' counts non-'.' mask characters until nrNivel-1 separators have been
                        ' passed. With mask 99.99.999 and level-3 code 01.02.003 it stops at 4,
                        ' the length of parent 0102. On level 1 it stays 0, so every row matches
                        ' the empty prefix.
                        locVirgGuarda = 0
                        locVirgFim = 1
                        For locIndice = 1 To Len6(LocLotacao(linha).cdLotacao)
                            If locVirgFim >= CShort(LocLotacao(linha).nrNivel) Then Exit For
                            If Mid(LocMascara, locIndice, 1) = "." Then
                                locVirgFim = locVirgFim + 1
                            Else
                                locVirgGuarda = locVirgGuarda + 1
                            End If
                        Next
                        ' Counts siblings, meaning rows that share the parent prefix, sit on the
                        ' same level and have another code. Their permission is not checked, so
                        ' any sibling at all blocks the promotion.
                        locConta = 0
                        For locIndice = UBound6(LocLotacao, 1) To 1 Step -1
                            If Mid(supTiraMascara(LocLotacao(locIndice).cdLotacao, locRetorno), 1, locVirgGuarda) =
                                Mid(supTiraMascara(LocLotacao(linha).cdLotacao, locRetorno), 1, locVirgGuarda) AndAlso
                                (LocLotacao(locIndice).cdLotacao <> LocLotacao(linha).cdLotacao And
                                LocLotacao(locIndice).nrNivel = LocLotacao(linha).nrNivel) Then
                                locConta = locConta + 1
                            End If
                        Next
                        ' Only child case. The first locVirgGuarda characters of the parent's own
                        ' unmasked code equal the prefix, so the parent is among the rows passed
                        ' on, and flag 0 makes AtualizaSubNiveis mark the parent and its whole
                        ' subtree. Rows above the parent have shorter codes and never match.
                        If locConta = 0 Then
                            For locIndice = UBound6(LocLotacao, 1) To 1 Step -1
                                If Mid(supTiraMascara(LocLotacao(locIndice).cdLotacao, locRetorno), 1, locVirgGuarda) =
                                    Mid(supTiraMascara(LocLotacao(linha).cdLotacao, locRetorno), 1, locVirgGuarda) AndAlso
                                    (LocLotacao(locIndice).cdLotacao <> LocLotacao(linha).cdLotacao And
                                    LocLotacao(locIndice).nrNivel <> LocLotacao(linha).nrNivel) Then
                                    AtualizaSubNiveis(locIndice, LocLotacao(linha).inPermite, 0)
                                End If
                            Next

                        End If
                    End If
                Next
            Next
        End If
        ' Downward pass. With flag 0, each permitted row also sets every row beneath it, so a
        ' child cleared while an ancestor is still 'Sim' turns 'Sim' again here.
        If locMaiorNivel > 1 Then
            For linha = 1 To UBound6(LocLotacao, 1)
                If CShort(LocLotacao(linha).nrNivel) <> locMaiorNivel Then
                    If LocLotacao(linha).inPermite = "Sim" Then
                        AtualizaSubNiveis(linha, "Sim", 0)
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Copies PPermissao to every row whose unmasked code starts with row pLinha's unmasked code.
    ''' PDoubleClick 0 includes pLinha itself; any other value touches only deeper rows, because the
    ''' double-click handler has already set pLinha.
    ''' </summary>
    Private Sub AtualizaSubNiveis(pLinha As Short, PPermissao As String, PDoubleClick As Short)
        Dim linha As Short
        Dim locTamanho As Short
        locTeste = supTiraMascara(LocLotacao(pLinha).cdLotacao, locRetorno)

        ' Acts only when the value supTiraMascara leaves in locRetorno is at least the row's
        ' level; otherwise no row changes.
        If locRetorno >= CShort(LocLotacao(pLinha).nrNivel) Then
            locTamanho = Len6(locTeste)
            For linha = 1 To UBound6(LocLotacao, 1)
                ' Prefix test on unmasked codes. For code 0102, rows 0102 and 0102003 match and
                ' 0103 does not.
                If Mid(locTeste, 1, locTamanho) = Mid(supTiraMascara(LocLotacao(linha).cdLotacao, locRetorno), 1, locTamanho) Then
                    If PDoubleClick = 0 Then
                        If LocLotacao(pLinha).nrNivel <= LocLotacao(linha).nrNivel Then
                            LocLotacao(linha).inPermite = PPermissao
                        End If
                    Else
                        If LocLotacao(pLinha).nrNivel < LocLotacao(linha).nrNivel Then
                            LocLotacao(linha).inPermite = PPermissao
                        End If
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' The lookup lists only organograms linked to the typed indicator. After a pick, TAB moves
    ''' focus on so that mskcdOrganograma_Leave validates the value, and glbItemSelect is reset for
    ''' the next lookup.
    ''' </summary>
    Public Sub mskcdOrganograma_ButtonClick()
        Try
            Screen6.MousePointer = MousePointerConstants.vbHourglass
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Organograma"
            glbNomeTabela = "Organograma"
            glbCampo = "[cdOrganograma][dsOrganograma]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdOrganograma"

            glbSQL = "Select O.cdOrganograma, O.dsOrganograma From IndicadorFuncional I "
            glbSQL = glbSQL & " INNER JOIN Organograma O ON (O.cdIndicadorFuncional = I.cdIndicador And O.cdIndicadorFuncional = " & Val(mskIndicadorFuncional.Text) & ")"
            glbSQL = glbSQL & " Order by dsIndicador"

            ' supConsultaTabela works from the glb* settings made above, and glbItemSelect is read
            ' afterwards as the choice, empty when nothing was picked.
            supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                SendKeys("{TAB}", False)
                glbItemSelect = Null6
            Else 'Valor default
                supVoltaCampo(mskcdOrganograma)
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If
            Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Rejects a zero code, then requires the organogram to belong to the chosen indicator. On
    ''' success it shows the description and opens the user field, cleared, for entry.
    ''' </summary>
    Public Sub mskcdOrganograma_Leave()
        Dim rdoTemp2 As DAORecordset
        Dim locSQL As String

        Try

            ' When supValidaCampo or supCampoPreenchido fails, the handler returns without any
            ' message of its own.
            If Not supValidaCampo(mskcdOrganograma) Then Exit Sub
            If Not supCampoPreenchido(mskcdOrganograma) Then Exit Sub
            If Val(mskcdOrganograma.Text) = 0& Then
                supSMsgBox("Informe o código do Organograma.", vbExclamation)
                supVoltaCampo(mskcdOrganograma)
                Exit Sub
            End If

            locSQL = "Select O.cdOrganograma, O.dsOrganograma From IndicadorFuncional I "
            locSQL = locSQL & " INNER JOIN Organograma O ON (O.cdIndicadorFuncional = I.cdIndicador And O.cdIndicadorFuncional = " & Val(mskIndicadorFuncional.Text) & ")"
            locSQL = locSQL & " Where O.cdOrganograma = " & Val(mskcdOrganograma.Text)

            If Not supCreateRecordset(locSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rdoTemp2) Then
                Exit Sub
            End If

            If rdoTemp2.EOF Then
                supSMsgBox("Organograma " & mskcdOrganograma.Text & " não está cadastrado com o Indicador Funcional " & vbCr & mskIndicadorFuncional.Text & " - " & mskIndicadorFuncional.Description & ".", vbExclamation)
                supVoltaCampo(mskcdOrganograma)
                rdoTemp2.Close()
                Exit Sub
            End If

            mskcdOrganograma.Description = rdoTemp2("dsOrganograma").Value

            mskCdUsuario.Clear()
            mskCdUsuario.Enabled = True
            supVoltaCampo(mskCdUsuario)
            rdoTemp2.Close()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The user lookup reads the Usuario table through glbDataBaseODBC instead of the company
    ''' connection. A non-empty pick is written into the field and loaded at once by Leitura,
    ''' without waiting for Leave.
    ''' </summary>
    Public Sub mskCdUsuario_ButtonClick()
        Try
            Screen6.MousePointer = MousePointerConstants.vbHourglass
            glbTituloConsulta = "Usuário"
            glbNomeTabela = "Usuario"
            glbCampo = "[cdUsuario][NmUsuario]"
            glbNomeColunas = "[Código] [Nome]"
            glbRetorno = "cdUsuario"
            glbSQL = ""
            glbNomeDatabase = ""
            glbConnect = glbDataBaseODBC.Connect
            supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                mskCdUsuario.Text = glbItemSelect
            Else 'Valor default
                supVoltaCampo(mskCdUsuario)
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If
            If (mskCdUsuario.Text = "") Then
                supVoltaCampo(mskCdUsuario)
            Else
                Leitura()
            End If
            Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Lists only indicators that have at least one organogram (inner join plus distinct), so a
    ''' pick here can pass the organogram check in mskIndicadorFuncional_Leave.
    ''' </summary>
    Public Sub mskIndicadorFuncional_ButtonClick()
        Try
            Screen6.MousePointer = MousePointerConstants.vbHourglass
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Indicador Funcional"
            glbNomeTabela = "IndicadorFuncional"
            glbCampo = "[cdIndicador][dsIndicador]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdIndicador"

            glbSQL = "Select distinct I.cdIndicador, I.dsIndicador from IndicadorFuncional I "
            glbSQL = glbSQL & " INNER JOIN Organograma O ON (O.cdIndicadorFuncional = I.cdIndicador)"
            glbSQL = glbSQL & " order by dsIndicador"

            supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                mskIndicadorFuncional.Text = glbItemSelect
                SendKeys("{TAB}", False)
                glbItemSelect = Null6
            Else 'Valor default
                supVoltaCampo(mskIndicadorFuncional)
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Decides how the organogram gets chosen from the LEFT JOIN, which returns one row per
    ''' organogram of the indicator. No row means the indicator is unknown. A row whose
    ''' cdOrganograma is 0 (COALESCE over a missing join) means no organogram is linked. More than
    ''' one row leaves the choice to the operator. Exactly one row is filled in and locked, and
    ''' focus jumps to the user.
    ''' </summary>
    Public Sub mskIndicadorFuncional_Leave()
        Dim rdoTemp2 As DAORecordset
        Dim locSQL As String

        Try

            If Not supValidaCampo(mskIndicadorFuncional) Then Exit Sub
            If Not supCampoPreenchido(mskIndicadorFuncional) Then Exit Sub
            ' Cleared first so that a rejected code does not keep the previous description.
            mskIndicadorFuncional.Description = ""
            locSQL = "SELECT I.cdIndicador, I.dsIndicador, COALESCE(O.cdOrganograma,0) as cdOrganograma, O.dsOrganograma "
            locSQL = locSQL & " FROM IndicadorFuncional I"
            locSQL = locSQL & " LEFT JOIN Organograma O ON (O.cdIndicadorFuncional = I.cdIndicador) "
            locSQL = locSQL & " WHERE I.cdIndicador = " & Val(mskIndicadorFuncional.Text)
            If Not supCreateRecordset((locSQL), False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rdoTemp2) Then
                Exit Sub
            End If

            If rdoTemp2.EOF Then
                supSMsgBox("Indicador Funcional não está cadastrado.", vbExclamation)
                supVoltaCampo(mskIndicadorFuncional)
                rdoTemp2.Close()
                Exit Sub
            End If

            mskIndicadorFuncional.Description = rdoTemp2("DsIndicador").Value
            If rdoTemp2("cdOrganograma").Value = 0 Then
                supSMsgBox("O Indicador Funcional " & mskIndicadorFuncional.Text & ", não está cadastrado em um Organograma.", vbExclamation)
                mskcdOrganograma.Clear()
                mskcdOrganograma.Enabled = False
                supVoltaCampo(mskIndicadorFuncional)
                rdoTemp2.Close()
                Exit Sub
            End If
            If rdoTemp2.RecordCount > 1 Then
                mskcdOrganograma.Clear()
                mskcdOrganograma.Enabled = True
                supVoltaCampo(mskcdOrganograma)
                rdoTemp2.Close()
                Exit Sub
            End If
            mskcdOrganograma.Text = rdoTemp2("cdOrganograma").Value
            mskcdOrganograma.Description = rdoTemp2("dsOrganograma").Value
            mskcdOrganograma.Enabled = False
            mskCdUsuario.Enabled = True
            mskIndicadorFuncional.Enabled = False
            supVoltaCampo(mskCdUsuario)
            rdoTemp2.Close()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes every row of this user for this indicator, across all organograms, inside a
    ''' transaction, then recomputes the AcessoRestrito status-bar panel. The form is cleared at the
    ''' end whether or not the operator confirmed.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Dim locSQL As String
        ' When supVerificaErro returns 1, Resume retries the failing statement; when it returns 2
        ' the form is cleared; any other result just leaves.
        On Error GoTo L0
        If supConfirmaExclusao() Then
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub
            supBeginTrans()

            locSQL = "DELETE * FROM USUARIO_INDICADOR_FUNCIONAL WHERE CD_USUARIO = " & Val(mskCdUsuario.Text) & " AND CD_INDICADOR = " & Val(mskIndicadorFuncional.Text)
            If Not supCreateRecordset(locSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                supRollback()
            Else
                supLogAtualizacao(sbbButtonBar.Menu, "EXC Permissão Lotação Indicador Funcional:" & mskCdUsuario.Text & " - " & mskCdUsuario.Description & "Indicador Funcional: " & mskIndicadorFuncional.Text & " - " & mskIndicadorFuncional.Description)

                supCommitTrans()
                mdiPrincipal.stbMDI.Panels("AcessoRestrito").Visible = (LIB_UsuarioLocal() Or LIB_UsuarioIndicadorFuncional(glbCdUsuario))
            End If
        End If
        supLimpaForm(Form)
        Exit Sub
L0:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
        End Select
    End Sub

    ''' <summary>
    ''' Saves the grid as permission rows. glbSQL first serves as a flag and stays empty when every
    ''' row is 'Sim'. In that case saving is refused, because having no rows at all already grants
    ''' every lotação.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        'Setar saida como padrão
        glbSQL = ""

        For locContador = 1 To UBound6(LocLotacao, 1)
            If LocLotacao(locContador).inPermite <> "Sim" Then
                glbSQL = "Não"
            End If
        Next

        If glbSQL = "" Then
            supSMsgBox("Para que o usuário tenha acesso a todas as lotações, basta exluir o cadastramento!", vbExclamation)
            Exit Sub
        End If
        ' From here on, errors go to L1. A failed supCreateRecordset rolls back and jumps to L0,
        ' which clears the form.
        On Error GoTo L1

        Screen6.MousePointer = MousePointerConstants.vbHourglass
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub
        supBeginTrans()

        ' Only sequences belonging to this organogram's lotações are removed (subquery on
        ' sqIndicadorFuncional), so rows the user holds for the same indicator under another
        ' organogram remain.
        glbSQL = "DELETE * FROM USUARIO_INDICADOR_FUNCIONAL WHERE CD_USUARIO = " & Val(mskCdUsuario.Text) & " AND CD_INDICADOR = " & Val(mskIndicadorFuncional.Text)
        glbSQL = glbSQL & " and NR_SEQUENCIA in(Select sqIndicadorFuncional from Lotacao where cdOrganograma =" & Val(mskcdOrganograma.Text) & ")"

        If Not supCreateRecordset((glbSQL), False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            supRollback()
            GoTo L0 'Sair
        End If

        For locContador = 1 To UBound6(LocLotacao, 1)

            If LocLotacao(locContador).cdLotacao <> "" Then

                ' Skips rows with sequence 0 (no cdLocal) and rows that are not 'Sim'. A
                ' non-numeric nrSequencia makes CShort raise an error, which lands in L1.
                If CShort(LocLotacao(locContador).nrSequencia) > 0 And
                    LocLotacao(locContador).inPermite = "Sim" Then

                    glbSQL = "INSERT INTO USUARIO_INDICADOR_FUNCIONAL ("
                    glbSQL = glbSQL & "CD_USUARIO, "
                    glbSQL = glbSQL & "CD_INDICADOR, "
                    glbSQL = glbSQL & "NR_SEQUENCIA "
                    glbSQL = glbSQL & ") VALUES ("
                    glbSQL = glbSQL & Val(mskCdUsuario.Text) & ", "
                    glbSQL = glbSQL & Val(mskIndicadorFuncional.Text) & ", "
                    glbSQL = glbSQL & CShort(LocLotacao(locContador).nrSequencia)
                    glbSQL = glbSQL & ")"
                    If Not supCreateRecordset((glbSQL), False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                        supRollback()
                        GoTo L0 'Sair
                    End If
                End If
            End If
        Next

        supLogAtualizacao(sbbButtonBar.Menu, "INC Permissão Lotação Indicador Funcional:" & mskCdUsuario.Text & " - " & mskCdUsuario.Description & "Indicador Funcional: " & mskIndicadorFuncional.Text & " - " & mskIndicadorFuncional.Description)

        supCommitTrans()
        ' Recomputes the restricted-access panel for the logged-in user (glbCdUsuario), who may or
        ' may not be the user just edited.
        mdiPrincipal.stbMDI.Panels("AcessoRestrito").Visible = (LIB_UsuarioLocal() Or LIB_UsuarioIndicadorFuncional(glbCdUsuario))

L0:  'Sair
        supLimpaForm(Form)
        Screen6.MousePointer = MousePointerConstants.vbDefault
        Exit Sub
' Case 2 has no body and falls through to the clean-up after End Select; any other result exits
' and leaves the form and pointer as they are.
L1:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
            Case Else
                Exit Sub
        End Select
        supLimpaForm(Form)
        Screen6.MousePointer = MousePointerConstants.vbDefault
        Exit Sub
    End Sub

    ''' <summary>
    ''' Two-step reset. With a user loaded, it clears only the user and keeps indicator and
    ''' organogram, so the next user can be set for the same pair. With no user, it resets
    ''' everything and returns to the indicator field.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try

            mskIndicadorFuncional.Enabled = False
            mskcdOrganograma.Enabled = False
            mskCdUsuario.Enabled = False
            ' Array and grid are emptied together because Fetch indexes the array by grid row.
            ReDim LocLotacao(0)
            trgLotacao.Rows = 0
            trgLotacao.Refresh(0)
            trgLotacao.ColumnVisible(4) = False
            trgLotacao.Enabled = False
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            If Val(mskCdUsuario.Text) > 0 Then
                mskCdUsuario.Clear()
                mskIndicadorFuncional.Enabled = False
                mskCdUsuario.Enabled = True
                mskcdOrganograma.Enabled = False
                supVoltaCampo(mskCdUsuario)
            Else
                mskIndicadorFuncional.Clear()
                mskIndicadorFuncional.Enabled = True
                mskcdOrganograma.Clear()
                mskcdOrganograma.Enabled = False
                mskCdUsuario.Clear()
                mskCdUsuario.Enabled = False
                supVoltaCampo(mskIndicadorFuncional)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Switches FetchAttributes on for every column, then applies the form defaults. The principal
    ''' organogram's mask and depth are read here. A depth of 0 (no Nivel rows) shows a message and
    ''' sends Ctrl+F4 to close the child window, but the rest of the method still runs.
    ''' </summary>
    Public Sub Form_Load()
        Try
            For locConta = 1 To trgLotacao.Columns
                trgLotacao.Column(locConta).FetchAttributes = True
            Next

            Call ajustaPropriedadesPadrao(Form)

            Screen6.MousePointer = MousePointerConstants.vbHourglass
            supLimpaForm(Form)
            LocMascara = LeituraMascaraOrganograma(glbcdOrganogramaPrincipal)
            locMaiorNivel = LeituraNivelOrganograma(glbcdOrganogramaPrincipal)
            If locMaiorNivel = 0 Then
                supSMsgBox("Nenhuma Lotação Cadastrada", vbExclamation)
                SendKeys("^{F4}", False)
            End If

            Call ConsisteUsuario()

            trgLotacao.Refresh(0)
            Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True (-1 as Short) when the organogram has a lotação whose code starts with the
    ''' given unmasked code but differs from it, meaning the lotação has descendants. Returns 0
    ''' otherwise or when the query fails.
    ''' </summary>
    Private Function funCriticaExclusao(POrganograma, PLotacao) As Short
        funCriticaExclusao = 0

        PLotacao = supTiraMascara(PLotacao, locRetorno)

        glbSQL = "Select * from Lotacao where cdOrganograma = " & Val(POrganograma) & " and cdLotacao Like '" & PLotacao & "%' and cdLotacao <> '" & PLotacao & "'"
        If Not supCreateRecordset((glbSQL), False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Function
        End If

        If Not glbSnapShot.EOF Then
            funCriticaExclusao = True
        End If
        glbSnapShot.Close()
    End Function

    ''' <summary>
    ''' True when any funcionario has a cdLocal that belongs to this lotação or to one below it; the
    ''' LIKE prefix includes the code itself.
    ''' </summary>
    Private Function funCriticaFuncionario(POrganograma, PLotacao) As Short
        funCriticaFuncionario = 0

        PLotacao = supTiraMascara(PLotacao, locRetorno)

        Dim LocSelect As String
        LocSelect = "Select cdLocal from funcionario "
        LocSelect = LocSelect & "where cdLocal in "
        LocSelect = LocSelect & "(Select cdLocal from Lotacao "
        LocSelect = LocSelect & "where cdOrganograma = " & Val(POrganograma)
        LocSelect = LocSelect & " and cdLotacao Like '" & PLotacao & "%')"

        If Not supCreateRecordset((LocSelect), False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Function
        End If

        If Not glbSnapShot.EOF Then
            funCriticaFuncionario = True
        End If
        glbSnapShot.Close()
    End Function

    ''' <summary>
    ''' Same subtree test, run against HistoricoLotacao.cdLocalTransf and limited to lotações whose
    ''' cdLocal is above 0.
    ''' </summary>
    Private Function funCriticaHistorico(POrganograma, PLotacao) As Short
        funCriticaHistorico = 0

        PLotacao = supTiraMascara(PLotacao, locRetorno)

        Dim LocSelect As String
        LocSelect = "Select cdLocalTransf from HistoricoLotacao "
        LocSelect = LocSelect & "where cdLocalTransf in "
        LocSelect = LocSelect & "(Select cdLocal from Lotacao "
        LocSelect = LocSelect & "where cdOrganograma = " & Val(POrganograma)
        LocSelect = LocSelect & " and cdLotacao Like '" & PLotacao & "%'"
        LocSelect = LocSelect & " and cdLocal > 0)"

        If Not supCreateRecordset((LocSelect), False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Function
        End If

        If Not glbSnapShot.EOF Then
            funCriticaHistorico = True
        End If
        glbSnapShot.Close()
    End Function

    ''' <summary>
    ''' Starts as True and becomes 0 when another lotação of the organogram already uses PLocal, or
    ''' when an in-memory row other than pLinha has nrSequencia equal to PLocal. A failed query
    ''' leaves True. The local locRetorno hides the field and doubles as the loop index.
    ''' </summary>
    Private Function funCriticaLocal(POrganograma, PLotacao, PLocal, pLinha) As Short
        Dim locRetorno As Short

        PLotacao = supTiraMascara(PLotacao, locRetorno)

        funCriticaLocal = True

        glbSQL = "Select * from Lotacao where cdOrganograma = " & POrganograma & " and cdLocal = " & PLocal & " and cdlotacao <> '" & PLotacao & "'"
        If Not supCreateRecordset((glbSQL), False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Function
        End If

        If Not glbSnapShot.EOF Then
            funCriticaLocal = 0
            glbSnapShot.Close()
            Exit Function
        End If

        glbSnapShot.Close()
        For locRetorno = 1 To UBound6(LocLotacao, 1)
            If pLinha <> locRetorno Then
                If LocLotacao(locRetorno).nrSequencia = PLocal Then
                    funCriticaLocal = 0
                    Exit For
                End If
            End If
        Next
    End Function

    ''' <summary>
    ''' True when the organogram holds this code on level PNivel-1, or on level 1 when PNivel is 1.
    ''' </summary>
    Private Function funCriticaLotacao(POrganograma, PLotacao, PNivel) As Short
        funCriticaLotacao = 0
        PLotacao = supTiraMascara(PLotacao, locRetorno)

        glbSQL = "Select * from Lotacao where cdOrganograma = " & Val(POrganograma) & " and cdLotacao = '" & PLotacao & "' and NrNivel = " & If((PNivel = 1), 1, PNivel - 1)
        If Not supCreateRecordset((glbSQL), False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Function
        End If

        If Not glbSnapShot.EOF Then
            funCriticaLotacao = True
        End If
        glbSnapShot.Close()
    End Function

    ''' <summary>
    ''' Returns dsNivel for the given level, or an empty string when the level is missing or the
    ''' query fails.
    ''' </summary>
    Private Function funDescricaoNivel(POrganograma, PNivel) As String
        funDescricaoNivel = ""

        glbSQL = "Select dsNivel from Nivel where cdOrganograma = " & Val(POrganograma) & " and cdNivel = " & PNivel
        If Not supCreateRecordset((glbSQL), False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Function
        End If

        If Not glbSnapShot.EOF Then
            funDescricaoNivel = glbSnapShot("dsNivel").Value
        End If
        glbSnapShot.Close()
    End Function

    ''' <summary>
    ''' Loads the user through glbDatabase; an unknown code sends focus back to the field. A known
    ''' user locks the field, enables Grava and Exclui according to the form's permissions, and
    ''' fills the grid through Lelotacao.
    ''' </summary>
    Private Sub Leitura()
        glbSQL = "Select * from Usuario where cdUsuario = " & Val(mskCdUsuario.Text) & " order by cdUsuario"
        If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, snpUsuario) Then Exit Sub
        If Not snpUsuario.EOF Then
            mskCdUsuario.Text = snpUsuario("cdusuario").Value
            mskCdUsuario.Description = snpUsuario("NmUsuario").Value
        Else
            supSMsgBox("Usuário não cadastrado!", vbExclamation)
            supVoltaCampo(mskCdUsuario)
            Exit Sub
        End If
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
        mskCdUsuario.Enabled = False
        Lelotacao()
    End Sub

    ''' <summary>
    ''' Returns 1 when the query fails, 0 when MAX finds no Nivel rows and yields NULL, and
    ''' otherwise the highest cdNivel.
    ''' </summary>
    Private Function LeituraNivelOrganograma(ParOrganograma As Short) As Short
        LeituraNivelOrganograma = 1

        glbSQL = "SELECT max(cdNivel) as MaiorNivel FROM Nivel WHERE CdOrganograma = " & ParOrganograma
        If Not supCreateRecordset((glbSQL), False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
            Exit Function
        End If
        If Not glbSnapShot.EOF Then
            LeituraNivelOrganograma = If(IsNull(glbSnapShot("MaiorNivel").Value), 0, glbSnapShot("MaiorNivel").Value)
        End If
        glbSnapShot.Close()
    End Function

    ''' <summary>
    ''' Returns the organogram's dsMascara, or an empty string when the organogram is missing or the
    ''' query fails.
    ''' </summary>
    Private Function LeituraMascaraOrganograma(ParOrganograma As Short) As String
        Dim rdoTemp As DAORecordset
        LeituraMascaraOrganograma = ""

        glbSQL = "SELECT dsMascara FROM Organograma WHERE CdOrganograma = " & ParOrganograma
        If Not supCreateRecordset((glbSQL), False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rdoTemp) Then
            Exit Function
        End If
        If Not rdoTemp.EOF Then
            LeituraMascaraOrganograma = rdoTemp("dsMascara").Value
        End If
        rdoTemp.Close()
    End Function
    ''' <summary>
    ''' Rebuilds LocLotacao from every Lotacao row of the chosen organogram, ordered by cdLotacao so
    ''' that a code sorts before the codes that extend it. Mask and depth are read again for this
    ''' organogram, replacing the principal values set at load. Starting flags come from
    ''' USUARIO_INDICADOR_FUNCIONAL, and then AtualizaNiveis fills in the implied parents and
    ''' children.
    ''' </summary>
    Private Sub Lelotacao()
        Dim locPermissaoIndicador As Short
        'Ver se o Funcionario linha, tem permissão no Indicador Fucional
        locPermissaoIndicador = ProcuraPermissaoIndicadorFuncional(0, -1)

        ReDim LocLotacao(0)
        trgLotacao.Rows = 0
        trgLotacao.Refresh(0)

        LocMascara = LeituraMascaraOrganograma(mskcdOrganograma.Text)
        locMaiorNivel = LeituraNivelOrganograma(mskcdOrganograma.Text)

        ' TemLocal is 1 when some lotação on the deepest level has a code starting with this row's
        ' code (the row itself included), and 0 otherwise. The LEFT JOIN supplies dsSequencia only
        ' when the indicator defines that sequence.
        glbSQL = "SELECT L.*, I.dsSequencia,"
        glbSQL = glbSQL & " COALESCE("
        glbSQL = glbSQL & "             ("
        glbSQL = glbSQL & "                    SELECT TOP 1 1 AS TemLocal"
        glbSQL = glbSQL & "                    FROM Lotacao AS Lot"
        glbSQL = glbSQL & "                    Where Lot.cdOrganograma = " & Val(mskcdOrganograma.Text)
        glbSQL = glbSQL & "                          AND Lot.cdLotacao LIKE L.cdLotacao+'%'"
        glbSQL = glbSQL & "                          AND nrNivel = " & locMaiorNivel
        glbSQL = glbSQL & "              )"
        glbSQL = glbSQL & "          , 0) AS TemLocal"
        glbSQL = glbSQL & " FROM Lotacao L"
        glbSQL = glbSQL & " INNER JOIN ORGANOGRAMA O ON (O.cdOrganograma = L.cdOrganograma)"
        glbSQL = glbSQL & " LEFT JOIN INDICADORFUNCIONALSEQUENCIA I ON (I.cdIndicador = O.cdIndicadorFuncional And I.nrSequencia = L.sqIndicadorFuncional)"
        glbSQL = glbSQL & " Where L.cdOrganograma = " & Val(mskcdOrganograma.Text)

        glbSQL = glbSQL & " ORDER BY cdLotacao"
        If Not supCreateRecordset((glbSQL), False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpLotacao) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        If snpLotacao.EOF Then
            supSMsgBox("Não há lotação cadastrada para o organograma " & mskcdOrganograma.Text & ".", vbExclamation)
        End If

        If Not snpLotacao.EOF Then
            locConta = 0
            ' MoveLast followed by MoveFirst makes the DAO RecordCount cover the whole recordset
            ' before it bounds the loop.
            snpLotacao.MoveLast(0)
            snpLotacao.MoveFirst()

            For locContador = 1 To snpLotacao.RecordCount
                locTeste = supEditaMascara(snpLotacao("cdLotacao").Value, LocMascara)

                locTeste = supTiraMascara(locTeste, locRetorno)
                locConta = locConta + 1


                ReDim Preserve LocLotacao(UBound6(LocLotacao, 1) + 1)
                ' Codes are stored with the mask applied. AtualizaNiveis and AtualizaSubNiveis
                ' strip it again before comparing.
                LocLotacao(locConta).cdLotacao = supEditaMascara(snpLotacao("cdLotacao").Value, LocMascara)
                LocLotacao(locConta).nmLotacao = If(IsNullOrSpace(snpLotacao("nmLotacao").Value), ".", snpLotacao("nmLotacao").Value)
                LocLotacao(locConta).nrNivel = snpLotacao("nrNivel").Value
                ' A lotação without cdLocal gets sequence 0, which Grava never saves and
                ' ProcuraPermissaoIndicadorFuncional never finds.
                LocLotacao(locConta).nrSequencia = If(Not IsNull(snpLotacao("cdlocal").Value), snpLotacao("sqIndicadorFuncional").Value, 0)
                LocLotacao(locConta).dsSequencia = If(Not IsNull(snpLotacao("dsSequencia").Value), snpLotacao("dsSequencia").Value, "")
                LocLotacao(locConta).SgLotacao = If(IsNullOrSpace(snpLotacao("SgLotacao").Value), ".", snpLotacao("SgLotacao").Value)

                ' When the user has no permission rows for any indicator, every row starts empty.
                ' Otherwise a row starts as 'Sim' only if its sequence is stored for this user and
                ' indicator.
                If locPermissaoIndicador Then
                    LocLotacao(locConta).inPermite = If(ProcuraPermissaoIndicadorFuncional(LocLotacao(locConta).nrSequencia, 0) = 0, "", "Sim")
                Else
                    LocLotacao(locConta).inPermite = ""
                End If

                LocLotacao(locConta).TemSeqIndicador = snpLotacao("TemLocal").Value
                snpLotacao.MoveNext()
            Next
            ' Rows equals UBound, so grid row n reads LocLotacao(n).
            trgLotacao.Rows = UBound6(LocLotacao, 1)
            trgLotacao.Refresh(0)
        End If
        snpLotacao.Close()

        trgLotacao.ColumnVisible(4) = False

        AtualizaNiveis()
        trgLotacao.Refresh(0)
        ' Buttons and grid are enabled only when rows were loaded; the indicator and organogram
        ' fields are locked either way.
        If trgLotacao.Rows > 0 Then
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            trgLotacao.Enabled = True
        Else
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            trgLotacao.Enabled = False
        End If
        mskIndicadorFuncional.Enabled = False
        mskcdOrganograma.Enabled = False
    End Sub

    ''' <summary>
    ''' Requires a non-zero code before calling Leitura. The grid is enabled first, and Lelotacao
    ''' disables it again if no rows load.
    ''' </summary>
    Public Sub mskCdUsuario_Leave()
        Try

            If Not supValidaCampo(mskCdUsuario) Then Exit Sub
            If (mskCdUsuario.Text = "") Or Val(mskCdUsuario.Text) = 0& Then
                supSMsgBox("Informe o Código do Usuário!", vbExclamation)
                supVoltaCampo(mskCdUsuario)
                Exit Sub
            End If
            Screen6.MousePointer = MousePointerConstants.vbHourglass
            trgLotacao.Enabled = True
            Leitura()

            Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces PtxtCdLotacao, the caller's variable since it is ByRef, with what
    ''' supDesceNivelMascara returns for LocMascara. Returns True when that code exists in the
    ''' principal organogram, and False otherwise or when the query fails.
    ''' </summary>
    Private Function ProcuraOrgaoPai(ByRef PtxtCdLotacao As Object) As Object
        Dim rdoTemp5 As DAORecordset

        'Achar o Orgão Primário
        ProcuraOrgaoPai = False
        PtxtCdLotacao = supDesceNivelMascara(PtxtCdLotacao, LocMascara)

        glbSQL = "Select * from Lotacao where cdOrganograma = " & modComum.glbcdOrganogramaPrincipal & " and cdLotacao ='" & PtxtCdLotacao & "'"
        If Not supCreateRecordset((glbSQL), False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rdoTemp5) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Function
        End If

        If Not rdoTemp5.EOF Then
            ProcuraOrgaoPai = True
        End If
        rdoTemp5.Close()
    End Function

    'Está função só verifica se existe alguma lotação que esta com permissão
    Private Function ProcuraPermissaoIndicadorFuncional(PLocal As Short, POpcao As Short) As Short
        ' A nonzero POpcao returns True if the user has any row at all. POpcao 0 returns True only
        ' if the row for this user, indicator and sequence PLocal exists; PLocal 0 returns False
        ' at once, before any query runs.
        ProcuraPermissaoIndicadorFuncional = False
        If POpcao Then
            glbSQL = "SELECT * FROM USUARIO_INDICADOR_FUNCIONAL WHERE CD_USUARIO = " & Val(mskCdUsuario.Text)
            If Not supCreateRecordset((glbSQL), False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Function
            If Not glbSnapShot.EOF Then ProcuraPermissaoIndicadorFuncional = True
        Else
            If Val(PLocal) = 0 Then Exit Function
            glbSQL = "SELECT CD_USUARIO FROM USUARIO_INDICADOR_FUNCIONAL "
            glbSQL = glbSQL & " WHERE CD_USUARIO = " & Val(mskCdUsuario.Text)
            glbSQL = glbSQL & " And CD_INDICADOR = " & Val(mskIndicadorFuncional.Text)
            glbSQL = glbSQL & " And NR_SEQUENCIA = " & PLocal
            If Not supCreateRecordset((glbSQL), False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Function
            If Not glbSnapShot.EOF Then ProcuraPermissaoIndicadorFuncional = True
        End If
        glbSnapShot.Close()
    End Function

    Public Sub trgLotacao_CellChange()
        Try
            supTGCellChange(trgLotacao)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Every click moves the current column to 5, so the following double-click always acts on the
    ''' permission column.
    ''' </summary>
    Public Sub TrgLotacao_click()
        Try
            trgLotacao.ColumnIndex = 5
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Only column 4 opens a lookup, on the Local table; supTGItemSelect places the pick in the
    ''' current cell.
    ''' </summary>
    Public Sub trgLotacao_ButtonClick()
        Try

            Select Case trgLotacao.ColumnIndex
                Case 4
                    glbTituloConsulta = "Local"
                    glbNomeTabela = "Local"
                    glbCampo = "[cdLocal][dsLocal]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbRetorno = "cdLocal"
                    glbSQL = ""
                    glbNomeDatabase = glbDataBaseEmpresa.Name
                Case Else
                    Exit Sub
            End Select
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                supTGItemSelect(trgLotacao)
                SendKeys("{TAB}", False)
                glbItemSelect = Null6
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Toggles the clicked row and its descendants, then reruns AtualizaNiveis, whose downward pass
    ''' puts 'Sim' back on a cleared row that still has a permitted ancestor. Needs Grava to be
    ''' enabled.
    ''' </summary>
    Public Sub TrgLotacao_DblClick()
        Try
            'Permissão Gravação
            If Not sbbButtonBar.Buttons("Grava").Enabled Then Exit Sub
            ' Alterando a linha de texto
            If trgLotacao.ColumnIndex = 5 Then

                ' Refuses rows with TemSeqIndicador 0, meaning nothing under the row sits on the
                ' deepest level. RowIndex is used directly as the array index.
                If LocLotacao(trgLotacao.RowIndex).TemSeqIndicador = 0 Then
                    supSMsgBox("Não foi Vinculado uma Sequência do Indicador Funcional na Lotação.", vbExclamation)
                    Exit Sub
                End If

                If LocLotacao(trgLotacao.RowIndex).inPermite = "" Then
                    LocLotacao(trgLotacao.RowIndex).inPermite = "Sim"
                    AtualizaSubNiveis(trgLotacao.RowIndex, "Sim", -1)
                ElseIf LocLotacao(trgLotacao.RowIndex).inPermite = "" Then
                    LocLotacao(trgLotacao.RowIndex).inPermite = "Sim"
                    AtualizaSubNiveis(trgLotacao.RowIndex, "Sim", -1)
                Else
                    LocLotacao(trgLotacao.RowIndex).inPermite = ""
                    AtualizaSubNiveis(trgLotacao.RowIndex, "", -1)
                End If
                AtualizaNiveis()
                trgLotacao.Refresh(0)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Supplies cell text on demand. Row indexes LocLotacao directly, which works because index 0
    ''' stays unused and Rows equals UBound.
    ''' </summary>
    Public Sub trgLotacao_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgLotacao.Fetch
        Try
            Select Case col
                Case 1
                    Value = Trim(LocLotacao(Row).cdLotacao)
                Case 2
                    Value = Trim(LocLotacao(Row).nmLotacao)
                Case 3
                    Value = Trim(LocLotacao(Row).SgLotacao)
                Case 4
                    Value = Trim(LocLotacao(Row).nrSequencia)
                Case 5
                    Value = Trim(LocLotacao(Row).inPermite)
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Shows 'sequence - description' for rows that have a sequence description; other rows keep
    ''' the value passed in.
    ''' </summary>
    Public Sub trgLotacao_FetchToolTip(ByVal Row As Integer, ByVal col As Short, ByVal ColumnText As String, ByRef Value As String) Handles trgLotacao.FetchToolTip
        Try
            If LocLotacao(Row).dsSequencia <> "" Then Value = LocLotacao(Row).nrSequencia & " - " & LocLotacao(Row).dsSequencia
        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Hands validation of the edited cell to supValidaCampo; Cancel is not set here.
    ''' </summary>
    Public Sub trgLotacao_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgLotacao.CellValidate
        Try
            supValidaCampo(trgLotacao)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
