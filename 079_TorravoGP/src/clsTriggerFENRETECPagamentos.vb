' Adds a checkbox to a payment form and stores its state in DORVOLIX_EntidadeExternaPagamento,
' keyed by cdEntidade, dtPagamento and sqPagamento. Init must run before anything else, because it
' keeps the form, finds PicDescriminacaoValores and creates the checkbox that Ler, Gravar and
' LimparForm use. Ler loads the row, sets the checkbox and the RegistroExiste flag, and shows or
' hides the checkbox according to tpInscricao. Gravar reads that flag to choose between INSERT and
' UPDATE, so Ler must run for the same key first. Excluir deletes the row, and the remaining
' interface members return fixed values.
Option Explicit On

Imports SULibrary
Imports VBLibrary
Imports GP.Comum

Friend Class clsTriggerFENRETECPagamentos
    Implements ITriggerTCE


    Private Const HEIGHT_CAMPOS_TCE As Short = 400 'Must be multiple of 8!


    Private WithEvents FORM_ME As VB6Form 'será instanciado no evento Init, que é sempre executado antes dos eventos Load

    ' as variaveis são atribuidas no Procedimento Init
    Private WithEvents PicDescriminacaoValores As VB6PictureBox
    Public WithEvents chkEnviarQtdeTCE As VB6CheckBox
    ''
    Dim RegistroExiste As Boolean

    Private Sub ITriggerTCE_Init(ByRef parForm As VB6Form) Implements ITriggerTCE.Init

        Me.FORM_ME = parForm
        Me.PicDescriminacaoValores = parForm.Controls6.Item("PicDescriminacaoValores")

        Call AdicionaCampoNaGrid(parForm)

    End Sub

    Private Sub AdicionaCampoNaGrid(ByVal parForm As VBLibrary.VB6Form)

        ' The picture box is passed as the container, so the Top and Left values below place the
        ' checkbox inside PicDescriminacaoValores rather than on the form.
        chkEnviarQtdeTCE = parForm.Controls6.Add("VB.CheckBox", "chkEnviarQtdeTCE", Me.PicDescriminacaoValores)
        With chkEnviarQtdeTCE
            .Top = 3012
            .Left = 120
            .Width = 4666
            .Enabled = True
            .Visible = True
            .Caption = "Enviar informações deste pagamento para o TCE?"
            .Alignment = vbLeftJustify
        End With

    End Sub

    Public Sub Evento(ByVal parParametros As SULibrary.clsContainer) Implements ITriggerTCE.Evento

    End Sub

    Private Function ITriggerTCE_HeightCamposTCE() As Short Implements ITriggerTCE.HeightCamposTCE
        Return HEIGHT_CAMPOS_TCE
    End Function

    ''' <summary>
    ''' The three keys are concatenated directly into the WHERE clause, so dtPagamento must already
    ''' arrive as a literal the database accepts. When LoadFromSQL succeeds, the container is
    ''' returned positioned on its first row; otherwise the return value stays Nothing.
    ''' </summary>
    Private Function ObterRegistro(cdEntidade As Short, dtPagamento As String, sqPagamento As Short) As clsContainer

        Dim sql As String

        sql = "Select * from DORVOLIX_EntidadeExternaPagamento P "

        Dim container As New clsContainer
        sql = sql & " WHERE P.cdEntidade  = " & cdEntidade
        sql = sql & " AND   P.dtPagamento = " & dtPagamento
        sql = sql & " AND   P.sqPagamento = " & sqPagamento

        If container.LoadFromSQL(sql, glbDatabaseEmpresaODBC) Then
            container.MoveFirst()
            ObterRegistro = container
            container = Nothing
        End If

    End Function

    Private Sub ITriggerTCE_Ler(ByVal parParametros As SULibrary.clsContainer) Implements ITriggerTCE.Ler

        Dim Dados As SULibrary.clsContainer

        Dados = ObterRegistro(parParametros.Fields("cdEntidade").AsString, parParametros.Fields("dtPagamento").AsString, parParametros.Fields("sqPagamento").AsString)

        ' The checkbox is visible when tpInscricao is 3, or when it is 11 for a company whose UF
        ' is "BA", or 1 for any other UF. For example, a BA company with tpInscricao 1 gives 1 =
        ' 11 False and 1 = 3 False, so the checkbox is hidden.
        Dim EhVisivel As Boolean = (parParametros.Fields("tpInscricao").AsInteger = IIf(RetornaSiglaUFEmpresa() = "BA", 11, 1)) Or parParametros.Fields("tpInscricao").AsInteger = 3

        If Not Dados.EOF Then
            RegistroExiste = True
            ' The stored inEnviarTCE value goes straight into Value, so 0 and 1 map to unchecked
            ' and checked.
            chkEnviarQtdeTCE.Value = Dados.Fields("inEnviarTCE").AsInteger
        Else
            RegistroExiste = False                 'Para Determinar Insert ou Update
            chkEnviarQtdeTCE.Value = vbUnchecked 'Desmarca campo, se ele estiver marcado com dados de outra servidor

        End If

        ' Both branches amount to Visible = EhVisivel.
        If EhVisivel Then
            chkEnviarQtdeTCE.Visible = EhVisivel
        Else
            chkEnviarQtdeTCE.Visible = False
        End If

    End Sub


    Private Function ITriggerTCE_Gravar(ByVal parIncluir As Boolean, ByVal parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.Gravar

        Dim strSQL As String = ""

        Dim Ok As Boolean

        Dim res As New clsContainer

        ' The choice between INSERT and UPDATE comes from RegistroExiste, which was set by the
        ' most recent Ler.
        If Not RegistroExiste Then
            strSQL = "INSERT INTO DORVOLIX_EntidadeExternaPagamento(cdEntidade, dtPagamento, sqPagamento, inEnviarTCE )"
            strSQL = strSQL & "Values "
            strSQL = strSQL & "(" & parParametros.Fields("cdEntidade").AsString
            strSQL = strSQL & "," & parParametros.Fields("dtPagamento").AsString
            strSQL = strSQL & "," & parParametros.Fields("sqPagamento").AsString
            ' Value is concatenated as a number, for example 1 when checked. This is the same
            ' column Ler reads back.
            strSQL = strSQL & "," & chkEnviarQtdeTCE.Value
            strSQL = strSQL & ")"

        Else
            strSQL = "UPDATE DORVOLIX_EntidadeExternaPagamento SET "
            strSQL = strSQL & "  inEnviarTCE = " & chkEnviarQtdeTCE.Value


            strSQL = strSQL & " WHERE "
            strSQL = strSQL & "      cdEntidade = " & parParametros.Fields("cdEntidade").AsString
            strSQL = strSQL & "  AND dtPagamento = " & parParametros.Fields("dtPagamento").AsString
            strSQL = strSQL & "  AND sqPagamento = " & parParametros.Fields("sqPagamento").AsString

        End If

        ' The result of supExecutaSQL is returned unchanged as the success flag.
        Ok = supExecutaSQL(strSQL, 0, glbDatabaseEmpresaODBC)

        Return Ok

    End Function

    Private Function ITriggerTCE_Excluir(ByVal parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.Excluir
        ' Deletes by the same three keys used in Ler and Gravar. RegistroExiste is not reset here.
        Dim strSQL As String = "DELETE * FROM DORVOLIX_EntidadeExternaPagamento "

        Dim res As New clsContainer

        Dim Ok As Boolean

        strSQL = strSQL & " WHERE "
        strSQL = strSQL & "      cdEntidade = " & parParametros.Fields("cdEntidade").AsString
        strSQL = strSQL & "  AND dtPagamento = " & parParametros.Fields("dtPagamento").AsString
        strSQL = strSQL & "  AND sqPagamento = " & parParametros.Fields("sqPagamento").AsString

        Ok = supExecutaSQL(strSQL, 0, glbDatabaseEmpresaODBC)

        Return Ok

    End Function

    Private Sub ITriggerTCE_LimparForm() Implements ITriggerTCE.LimparForm
        ' Only the checkbox is cleared. RegistroExiste and visibility keep whatever the last Ler
        ' set.
        chkEnviarQtdeTCE.Value = vbUnchecked
    End Sub


    ''' <summary>
    ''' The validation hooks here, and Critica, CriticaExcluir and PodeInserirExcluirLinhaNoGrid
    ''' below, accept every input.
    ''' </summary>
    Private Function ITriggerTCE_ValidarCampos() As Boolean Implements ITriggerTCE.ValidarCampos

        Return True

    End Function

    Public Sub clsTriggerTCE_IncluirNovaAba(ByVal parArrayTabs() As String)

    End Sub

    Private Function ITriggerTCE_Critica(ByVal parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.Critica

        Return True

    End Function

    Public Function PodeInserirExcluirLinhaNoGrid(ByVal grid As SUControls.SUGrid) As Boolean Implements ITriggerTCE.PodeInserirExcluirLinhaNoGrid

        Return True

    End Function

    Public Function CriticaExcluir(parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.CriticaExcluir
        Return True
    End Function

    Public Function CarregaSituacaoIntervalos(parIntervalos As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.CarregaSituacaoIntervalos

        Return True

    End Function

    ''' <summary>
    ''' Always returns 0, whatever the form holds.
    ''' </summary>
    Public Function BuscaTipoAfastamentoTela() As Integer Implements ITriggerTCE.BuscaTipoAfastamentoTela

        Return 0

    End Function

End Class
