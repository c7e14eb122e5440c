' Modal lookup form that lets the user pick one or several records from a tree loaded through an
' objCarregaArvore. The caller sets SelecaoMultipla, PermiteSelecionarNivelSuperior and
' objCarregaArvore first, then reads Confirmou, which shows the form modally and returns whether
' the user confirmed. In single mode the chosen record is left as the current index of
' locCarregaArvore.Registros. Typing in mskDescricao restarts timPesquisa, and each tick searches
' Registros by code prefix or description substring and selects the matching node, while the
' option buttons switch the field's mask and width between the two search kinds.
Option Strict Off
Option Explicit On

Imports SULibrary.ModSULIB
Imports SUControls
Imports VBLibrary

Partial Public Class frmConsultaEstruturada
    Inherits SUControls.SUForm

    Dim locConfirmou As Boolean
    Dim locSelecaoMultipla As Boolean
    Private locCarregaArvore As objCarregaArvore
    ''' <summary>
    ''' False after a search finds nothing; it stays false, suppressing later timer searches, until
    ''' Backspace or an option click sets it back to True.
    ''' </summary>
    Dim locEncontrou As Boolean
    ''' <summary>
    ''' Defaults to True, so parent nodes are accepted unless the caller turns this off.
    ''' </summary>
    Dim glfPermiteSelecionarNivelSuperior As Boolean = True
    Dim glfPrimeiraVez As Boolean

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    WriteOnly Property SelecaoMultipla() As Boolean
        Set(ByVal Value As Boolean)
            locSelecaoMultipla = Value
        End Set
    End Property 


    WriteOnly Property PermiteSelecionarNivelSuperior() As Boolean
        Set(ByVal Value As Boolean)
            glfPermiteSelecionarNivelSuperior = Value
        End Set
    End Property

    Private Sub Form_Load() Handles MyBase.Load

        locConfirmou = False
        locEncontrou = True
        glfPrimeiraVez = True


        Call supAtribuiPermissaoBotoes(Me)

        Call supCentralizaForm(Me)

        Call subPoeHelpContexIdObjetos(Me)

        Call supTornaLabelTransparente(Me)

        Call sugTornaJanelaSempreVisivel(Me)

    End Sub

    ''' <summary>
    ''' Returns the lItemIndex-th node whose text contains sFindItem, ignoring case, or Nothing if
    ''' fewer matches exist. With bSearchAll False only root nodes count. For example, lItemIndex 2
    ''' skips the first match and returns the second.
    ''' </summary>
    Function funTreeViewFindNode(ByVal tvFind As VB6TreeView, ByVal sFindItem As String, Optional ByVal bSearchAll As Boolean = True, Optional ByVal lItemIndex As Integer = 1) As VB6Node

        Dim lNode As VB6Node
        Dim lItem As VB6Node
        Dim lCounter As Integer
        Dim bSearch As Boolean

        ' Setting the default flag so all branches are searched
        bSearch = True
        ' Converting all to uppercase to insure that all is found
        sFindItem = UCase(sFindItem)


        For Each lItem In tvFind.Nodes
            ' If the SearchAll flag is false then check to see
            ' if the current node is at the 1st level
            If bSearchAll = False Then
                If Not lItem.Parent Is Nothing Then
                    bSearch = False
                Else
                    bSearch = True
                End If
            End If

            If bSearch = True Then
                If InStr(1, lItem.Text, sFindItem, CompareMethod.Text) Then
                    lCounter = lCounter + 1
                    If lCounter >= lItemIndex Then
                        lNode = lItem
                        Exit For
                    End If
                End If
            End If
        Next

        Return lNode

    End Function

    ''' <summary>
    ''' When the field leaves with text in it, this asks fugTreeViewFindNode for a match. Because
    ''' stcIndice is local and starts at 0, the index passed is always 1. A returned node is
    ''' scrolled into view and selected.
    ''' </summary>
    Private Function subAtualizaDescricaoPesquisa()

        Dim lrsNodes As VB6Node
        Dim lTexto As String = ""


        Dim stcIndice As Integer

        If mskDescricao.Text <> "" Then

            lTexto = mskDescricao.Text

            stcIndice = stcIndice + 1

            lrsNodes = fugTreeViewFindNode(trvRegistros, lTexto, optCodigo.Value, True, stcIndice)

            If Not lrsNodes Is Nothing Then

                lrsNodes.EnsureVisible()
                lrsNodes.Selected = True

            End If


        End If
    End Function

    Private Sub Form_Paint() Handles MyBase.Paint
        ' Runs once, on the first paint after Load, so focus lands on optCodigo only after the
        ' form is visible.
        If glfPrimeiraVez Then
            glfPrimeiraVez = False
            Call supVoltaCampo(optCodigo)
        End If
    End Sub

    Private Sub mskDescricao_Change() Handles mskDescricao.Change

        ' Turning the timer off and on restarts its interval, so the search runs only after typing
        ' pauses.
        timPesquisa.Enabled = False
        timPesquisa.Enabled = True

    End Sub

    Private Sub mskDescricao_Enter() Handles mskDescricao.Enter

        mskDescricao.Text = ""

    End Sub

    Private Sub mskDescricao_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskDescricao.KeyDown

        ' And binds tighter than Or, so this catches Ctrl+V and Shift+Insert. It locks the field
        ' against pasting; any other key unlocks it.
        If Shift = 2 And (VB6VariantMethods.Chr6(KeyCode) = "v" Or VB6VariantMethods.Chr6(KeyCode) = "V") Or (Shift = 1 And KeyCode = 45) Then
            mskDescricao.Locked = True
        Else
            mskDescricao.Locked = False
        End If


    End Sub

    Private Sub mskDescricao_KeyPress(ByRef KeyAscii As Short) Handles mskDescricao.KeyPress

        If KeyAscii = System.Windows.Forms.Keys.Back Then
            ' Backspace shortens the text, so a search that failed before may match again.
            locEncontrou = True
            Exit Sub
        End If

        ' Discards the apostrophe, since the typed text is placed inside a LIKE filter.
        If KeyAscii = 39 And KeyAscii <> 8 Then

            KeyAscii = 0

        End If

    End Sub

    Private Sub mskDescricao_Leave() Handles mskDescricao.Leave

        Call subAtualizaDescricaoPesquisa()

    End Sub

    Private Sub optCodigo_Click() Handles optCodigo.Click

        locEncontrou = True

        If optCodigo.Value Then
            mskDescricao.Clear()
            mskDescricao.Width = 3000
        End If

    End Sub

    Private Sub optCodigo_Leave() Handles optCodigo.Leave

        Dim strMascaraCodigo As String


        ' The code mask is the tree's mask with its dots removed; for example, "99.999" becomes
        ' "99999".
        strMascaraCodigo = Replace(locCarregaArvore.Mascara, ".", "")

        mskDescricao.DataType = 1
        mskDescricao.Mask = strMascaraCodigo

    End Sub

    Private Sub optDescricao_Click() Handles optDescricao.Click

        locEncontrou = True

        If optDescricao.Value Then
            mskDescricao.Clear()
            mskDescricao.Width = 6000
        End If

    End Sub

    Private Sub optDescricao_Leave() Handles optDescricao.Leave

        mskDescricao.Mask = ""
        mskDescricao.DataType = 0
        mskDescricao.MaxLength = 60

    End Sub

    Private Sub sbbButtonBar_Consulta() Handles sbbButtonBar.Consulta

        ' Single mode needs a selected node, and it must have no children when parent levels are
        ' disallowed. Multiple mode only needs some record flagged Selecionado = 'S'.
        If locSelecaoMultipla = False Then
            If trvRegistros.SelectedItem Is Nothing Then
                supSMsgBox("Selecione um registro.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly)
                Exit Sub
            Else
                If glfPermiteSelecionarNivelSuperior = False And trvRegistros.SelectedItem.Children > 0 Then
                    supSMsgBox("Selecione um registro analítico.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly)
                    Exit Sub
                Else
                    locCarregaArvore.Registros.Index = trvRegistros.SelectedItem.Index
                End If
            End If

        Else
            If locCarregaArvore.Registros.LocateWhere("Selecionado = 'S'", True) = False Then
                supSMsgBox("Selecione pelo menos um registro.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly)
                Exit Sub
            End If
        End If

        locConfirmou = True

        Call supFechaForm2(Me)

    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        If parEvento = "Aborta" Then
            locConfirmou = False
            Call supFechaForm2(Me)
        End If

    End Sub

    Public ReadOnly Property Confirmou() As Boolean
        Get
            ' Reading this property shows the form modally and blocks until supFechaForm2 closes
            ' it. Set the other properties before reading it, because each read shows the form
            ' again.
            Me.Show(1, Nothing)
            Confirmou = locConfirmou
        End Get
    End Property

    WriteOnly Property objCarregaArvore() As objCarregaArvore
        Set(ByVal Value As objCarregaArvore)
            locCarregaArvore = Value
        End Set
    End Property

    Private Sub timPesquisa_Timer() Handles timPesquisa.Timer

        Dim strDescricaoPesquisa As String = ""

        timPesquisa.Enabled = False

        strDescricaoPesquisa = mskDescricao.Text

        If optCodigo.Value Then

            If locEncontrou Then
                ' Code search is a prefix match on Nivel: typing "01" locates the first record
                ' whose Nivel starts with "01". A miss clears locEncontrou, because longer text
                ' cannot match either.
                If (locCarregaArvore.Registros.LocateWhere("Nivel like " & funSQLAjustaString(strDescricaoPesquisa & "*"), True)) Then

                    Call locCarregaArvore.SelecionaNode(locCarregaArvore.Registros.Index)

                Else
                    locEncontrou = False
                End If
            End If
        Else
            If locEncontrou Then
                ' Description search matches the text anywhere in the field named by
                ' CampoDescricao.
                If (locCarregaArvore.Registros.LocateWhere(locCarregaArvore.CampoDescricao & " like " & funSQLAjustaString("*" & strDescricaoPesquisa & "*"), True)) Then

                    Call locCarregaArvore.SelecionaNode(locCarregaArvore.Registros.Index)

                Else
                    locEncontrou = False
                End If
            End If
        End If

    End Sub

    Private Sub trvRegistros_DblClick() Handles trvRegistros.DblClick

        ' Double-click confirms only in single mode. A parent node that is not allowed is ignored
        ' silently here, unlike the Consulta button, which shows a message.
        If locSelecaoMultipla = False Then
            If (Not trvRegistros.SelectedItem Is Nothing) Then
                If Not (glfPermiteSelecionarNivelSuperior = False And trvRegistros.SelectedItem.Children > 0) Then
                    locConfirmou = True
                    locCarregaArvore.Registros.Index = trvRegistros.SelectedItem.Index
                    Call supFechaForm2(Me)
                End If
            End If
        End If
    End Sub

    Private Sub trvRegistros_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trvRegistros.KeyDown

        ' Enter (key code 13) behaves like a double-click on the selected node.
        If KeyCode = 13 Then
            Call trvRegistros_DblClick()
        End If

    End Sub

End Class
