' Answers field queries from an integration host. ConsultaTabela runs a selection for a named
' field and returns the chosen id. DescricaoCampo turns an id into its description. ValidaCampo
' cancels any value whose description comes back empty. ValorCampo delegates to
' subMotorRegras_ValorCampo, and ObtemComandos returns XML commands from clsMotorRegras. Field
' names are matched after UCase, so their case does not matter.
Imports Torravo.CP
Imports SULibrary
Imports MelroNex.modConsultasDLL

<System.Runtime.InteropServices.ProgId("MelroNex.FinanceiroIntegracao")>
<VBLibrary.VB6Object("MelroNex.FinanceiroIntegracao")>
Public Class FinanceiroIntegracao
    Inherits SULibrary.JalbeniaInfra.ObjetoRemoto
    Implements SULibrary.JalbeniaInfra.IIntegracao


    Private Sub subIIntegracao_ConsultaTabela(
                  ByVal Consulta As String,
                  ByRef Retorno As String
                          ) Implements SULibrary.JalbeniaInfra.IIntegracao.ConsultaTabela

        Dim idConsulta As Integer
        Dim bSave2 As Boolean
        Dim bSave3 As Boolean

        ' ModoGrafico and glbInibeDataAtualExpirada are saved, forced to True during the lookup,
        ' and restored afterwards, so the caller's settings come back unchanged.
        bSave2 = glbGenericas.ModoGrafico

        glbGenericas.ModoGrafico = True
        bSave3 = glbInibeDataAtualExpirada
        glbInibeDataAtualExpirada = True
        Select Case UCase(Consulta)
            Case "IDCONJUNTOLANCAMENTO",
                    "IDCONJUNTOLANCAMENTOOPCIONAL"
                ' Both CLP field names share one lookup. Retorno is assigned only when the lookup
                ' returns True; otherwise it keeps the caller's value.
                If modConsultasDLL.fugConsultaCLP(idConsulta) Then
                    Retorno = idConsulta
                End If
            Case "IDTIPOLANCAMENTOVALOR"
                If fugConsultaTipoLancamentoValor(idConsulta) Then
                    Retorno = idConsulta
                End If
            Case "IDLANCAMENTODEDUCAO"
                If fugConsultaCampoBoolean(idConsulta) Then
                    Retorno = idConsulta
                End If
            ' An unknown name leaves Retorno untouched.
            Case Else
        End Select

        glbInibeDataAtualExpirada = bSave3

        glbGenericas.ModoGrafico = bSave2
    End Sub

    Private Sub subIIntegracao_ValidaCampo(
                            ByVal Campo As String,
                            ByVal Valor As String,
                            ByRef Cancela As Boolean
                            ) Implements SULibrary.JalbeniaInfra.IIntegracao.ValidaCampo

        Dim strDescricaoRetorno As String = ""

        ' Only an empty description sets Cancela; it is never set back to False here. Unknown
        ' fields and an optional CLP of 0 return a single space and so pass validation.
        IIntegracao_DescricaoCampo(Campo, Valor, strDescricaoRetorno)


        If strDescricaoRetorno = "" Then
            Cancela = True
        End If


    End Sub

    Private Sub subIIntegracao_ValorCampo(
                  ByVal Campo As String,
                  ByRef Valor As String) Implements SULibrary.JalbeniaInfra.IIntegracao.ValorCampo

        subMotorRegras_ValorCampo(Campo, Valor)

    End Sub

    Private Sub IIntegracao_DescricaoCampo(
                      ByVal Campo As String,
                      ByVal Valor As String,
                      ByRef Descricao As String) Implements SULibrary.JalbeniaInfra.IIntegracao.DescricaoCampo
        Dim rsConsulta As New clsContainer

        Select Case UCase(Campo)
            Case "IDCONJUNTOLANCAMENTO"
                ' Val gives 0 for non-numeric text. For example, the description "X" with idCLP 12
                ' produces "X - CLP: 12", and a blank idCLP adds nothing.
                rsConsulta = fugRetornaCLP(Val(Valor))
                If Not rsConsulta.EOF Then

                    Descricao = rsConsulta.FieldByName("dsConjuntoLancamento").AsString & _
                                If(Trim(rsConsulta.FieldByName("idCLP").AsString) <> "", " - CLP: " & rsConsulta.FieldByName("idCLP").AsString, "")
                End If
            Case "IDCONJUNTOLANCAMENTOOPCIONAL"
                ' Zero means "no value" for the optional field: a single space marks it valid, and
                ' the lookup is skipped.
                If Val(Valor) = 0 Then
                    Descricao = " "
                    Exit Sub
                End If
                rsConsulta = fugRetornaCLP(Val(Valor))
                If Not rsConsulta.EOF Then

                    Descricao = rsConsulta.FieldByName("dsConjuntoLancamento").AsString & _
                                If(Trim(rsConsulta.FieldByName("idCLP").AsString) <> "", " - CLP: " & rsConsulta.FieldByName("idCLP").AsString, "")
                End If
            Case "IDTIPOLANCAMENTOVALOR"
                ' CInt raises an error on non-numeric text, unlike the Val used for the CLP
                ' fields.
                rsConsulta = fugRetornaTipoLancamentoValor(CInt(Valor), False)
                If Not rsConsulta.EOF Then
                    Descricao = rsConsulta.FieldByName("Descricao").AsString

                End If
            Case "IDLANCAMENTODEDUCAO"
                rsConsulta = fugRetornaCampoBoolean(Valor)
                If Not rsConsulta.EOF Then
                    Descricao = rsConsulta.FieldByName("Descricao").AsString

                End If
            Case Else
                Descricao = Space(1)
        End Select
        rsConsulta = Nothing

    End Sub

    Private Function fgIIntegracao_ObtemComandos() As String Implements SULibrary.JalbeniaInfra.IIntegracao.ObtemComandos
        ' The rule engine reads glbDataBasePAODBC, so this expects an environment that has already
        ' been initialized.
        With New clsMotorRegras
            .BancoDados = modConstantesGerais.glbDataBasePAODBC
            fgIIntegracao_ObtemComandos = .RetornaComandosXml
        End With
    End Function

End Class
