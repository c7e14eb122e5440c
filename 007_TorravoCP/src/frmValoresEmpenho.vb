' Shows, for the empenho, sub-empenho sequence and managing unit held in globals, the amount paid,
' the amount proven and the remainder still to be proven. These are read from one ValoresEmpenho
' row when the form loads.
Imports SULibrary
Imports VBLibrary

Public Class frmValoresEmpenho

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    Private Sub cmdFecha_Click() Handles cmdFecha.Click

        ' Unloads only when the close button is the active control.
        If (ActiveControl6 Is cmdFecha) Then
            VB6Methods.Unload6(Me)
        End If

    End Sub

    Private Sub Form_Load() Handles MyBase.Load

        ' Labels start blank so they stay empty when no row matches.
        lblTlPagamentos.Text = ""
        lblVlComprovado.Text = ""
        lblVlAComprovar.Text = ""

        If SISTEMA_ENTRADA = "CPcetil" Then
            glbContextIDFuncao = 3117
        ElseIf SISTEMA_ENTRADA = "STcetil" Then
            glbContextIDFuncao = 1175
        Else
            ' Any entry system other than the two named ones gets this help context.
            glbContextIDFuncao = 4111
        End If

        Call subPoeHelpContexIdObjetos(Me)
        cmdFecha.HelpContextID = Me.HelpContextID

        'Torna o botão ajuda (help) inativo de acordo com a permissão de acesso para o usuário
        Call supAtribuiPermissaoBotoes(Me)
        'Centraliza o form na tela
        Call supCentralizaForm(Me)

        glbSQL = "Select vlPago, vlComprovado From ValoresEmpenho "
        glbSQL = glbSQL & "Where dtAnoEmissao = " & glbAnoEmpenho
        ' Single quotes are doubled so the number stays inside the SQL string literal.
        glbSQL = glbSQL & " And nrEmpenho = '" & Replace(glbNrEmpenho, "'", "''") & "'"
        glbSQL = glbSQL & " And nrSequenciaSubEmpenho = " & glbSequenciaSubEmpenho
        glbSQL = glbSQL & " AND ValoresEmpenho.cdUnidadeGestora = " & glbcdUGArgumento

        Dim rs As DAORecordset = Nothing

        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.recSomenteLeitura, glbPlataforma, rs)) = 0 Then
            If Not rs.EOF Then
                lblTlPagamentos.Text = rs("vlPago").Value
                lblVlComprovado.Text = rs("vlComprovado").Value
                ' The remainder is paid minus proven; for example, 1000 paid and 400 proven shows
                ' 600.
                lblVlAComprovar.Text = rs("vlPago").Value - rs("vlComprovado").Value
                supFormataConteudo(lblTlPagamentos)
                supFormataConteudo(lblVlComprovado)
                supFormataConteudo(lblVlAComprovar)
            End If
            rs.Close()
        End If

    End Sub
End Class
