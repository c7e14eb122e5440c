Imports System.Windows.Forms

''' <summary>The framework's general routines and the program-wide state they share.</summary>
Partial Public Module modSULIB

    ''' <summary>Code of the user signed in.</summary>
    Public glbCdUsuario As Integer
    ''' <summary>SQL text shared by the routines that build a statement in steps.</summary>
    Public glbSQL As String = ""
    Public glbnmSistema As String = ""
    Public glbDiasPreservaLogSeguranca As Integer

    ' Extended query (supConsultaTabela2) settings, set by the caller before it opens.
    Public glbTituloConsulta As String = ""
    Public glbNomeTabela As String = ""
    Public glbTamanhoColunas As String = ""
    Public glbNomeDatabase As String = ""
    Public glbCampo As String = ""
    Public glbNomeColunas As String = ""
    Public glbRetorno As String = ""
    Public glbMensagemConsulta As String = ""
    Public glbConnect As String = ""
    ''' <summary>The value chosen in the last look-up, waiting to be put in a grid cell.</summary>
    Public glbItemSelect As String = ""

    Private ReadOnly _modosEspeciais As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    ''' <summary>Shows a message in a VB6 MsgBox style (vbCritical = 16, vbExclamation = 48...).</summary>
    Public Function supSMsgBox(ByVal parMensagem As String, Optional ByVal parEstilo As Integer = 0, Optional ByVal parTitulo As String = "") As MsgBoxResult
        If String.IsNullOrEmpty(parTitulo) Then parTitulo = If(glbnmSistema <> "", glbnmSistema, "Atenção")
        Return MsgBox(parMensagem, CType(parEstilo, MsgBoxStyle), parTitulo)
    End Function

    ''' <summary>The error as the user reads it: its description, with the number and the source
    ''' when parDetalhado.</summary>
    Public Function supRetornaErroTraduzido(ByVal parErro As ErrObject, Optional ByVal parDetalhado As Boolean = False) As String
        If parErro Is Nothing OrElse parErro.Number = 0 Then Return ""
        Dim descricao = parErro.Description
        Select Case parErro.Number
            Case 3021 : descricao = "Não há registro corrente."
            Case 9 : descricao = "Índice fora do intervalo."
            Case 13 : descricao = "Tipo incompatível."
            Case 91 : descricao = "Variável de objeto não definida."
        End Select
        If parDetalhado Then
            Return "Erro " & parErro.Number & " - " & descricao & If(String.IsNullOrEmpty(parErro.Source), "", vbCrLf & "Origem: " & parErro.Source)
        End If
        Return descricao
    End Function

    ''' <summary>Reports an error to the user; True when the caller should stop to debug (never
    ''' in a program run).</summary>
    Public Function supTrataErro(ByVal parErro As ErrObject, Optional ByVal parRotina As String = Nothing) As Boolean
        supSMsgBox(supRetornaErroTraduzido(parErro, True) & If(String.IsNullOrEmpty(parRotina), "", vbCrLf & "Rotina: " & parRotina), MsgBoxStyle.Critical)
        Return False
    End Function

    ''' <summary>Doubles the double quotes so the text fits in a "..." SQL literal.</summary>
    Public Function supDuplicaAspas(ByVal parTexto As String) As String
        Return If(parTexto, "").Replace("""", """""")
    End Function

    ''' <summary>Turns a number into SQL's form: point as decimal separator, no grouping.</summary>
    Public Function supConverteNumeroFormatoAmericano(ByVal parValor As Object) As String
        Return Convert.ToDecimal(If(parValor, 0)).ToString(Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>Turns a special mode of the program on or off (by name).</summary>
    Public Sub supModoEspecial(ByVal parModo As String, ByVal parValor As String)
        _modosEspeciais(parModo) = parValor
    End Sub

    Public Function supRetornaModoEspecial(ByVal parModo As String) As String
        Dim valor As String = Nothing
        Return If(_modosEspeciais.TryGetValue(parModo, valor), valor, "")
    End Function

    ''' <summary>Sends keys to the control with focus ("{TAB}" moves on).</summary>
    Public Sub supSendKeys(ByVal parTeclas As String, Optional ByVal parEspera As Boolean = False)
        If parEspera Then SendKeys.SendWait(parTeclas) Else SendKeys.Send(parTeclas)
    End Sub

    ''' <summary>Puts the focus back on a control (when it can take it).</summary>
    Public Sub supVoltaCampo(ByVal parCampo As Object)
        Dim c = TryCast(parCampo, Control)
        If c IsNot Nothing AndAlso c.CanFocus Then c.Focus()
    End Sub

    ''' <summary>Puts the value chosen in a look-up (glbItemSelect) in the grid's current cell
    ''' and clears it.</summary>
    Public Sub supTGItemSelect(ByVal parGrid As Object)
        If glbItemSelect = "" Then Exit Sub
        parGrid.Text = glbItemSelect
        glbItemSelect = ""
    End Sub

    ''' <summary>Version of the database: the highest nrVersao in the Versao table.</summary>
    Public Function supRetornaVersao() As Integer
        Return CInt(supValorSQL("SELECT MAX(nrVersao) AS nrVersao FROM Versao", 0, glbDataBaseODBC, "nrVersao", 0))
    End Function

End Module
