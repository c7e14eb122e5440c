' Looks up commission-member function codes and descriptions in TIPO_FUNCAO_INTEGRANTE and checks
' a commission's members against the function rules of each commission type. The two
' Retorna_FuncaoTCE overloads and Retorna_DescricaoFuncaoTCE each run one query through the shared
' SQL and recordset helpers, using the global database handles. For descriptions they also use the
' country and state of glbPrefeitura. Valida_ComissaoTCE creates a Torravo.LC.clsFuncaoIntegrante
' to fetch descriptions, builds its message text from them, and reports through a ByRef message
' plus a Boolean result. Errors are shown in a critical message box rather than raised to the
' caller.
Option Explicit On

Imports [AS].Comum
Imports SULibrary
Imports VBLibrary

Public Class clsFuncaoIntegrante

    ''' <summary>
    ''' Reads the function code stored on the row with ID parID and converts it with Val, so numeric
    ''' text gives its number. On an error the message box is shown and the Integer default 0 is
    ''' returned.
    ''' </summary>
    Public Function Retorna_FuncaoTCE(parID) As Integer

        On Error GoTo Cath

        Retorna_FuncaoTCE = Val(clsSQL.LerValor("SELECT CDFUNCAOINTEGRANTE FROM TIPO_FUNCAO_INTEGRANTE WHERE ID = " & parID, "", Nothing, False))

L99999:
        Exit Function

Cath:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Function
    ''' <summary>
    ''' Goes from a FUNCAOINTEGRANTE code to its linked TIPO_FUNCAO_INTEGRANTE row through
    ''' ID_TIPO_FUNCAO_INTEGRANTE. A parCampo of 1 returns the linked code, and any other value
    ''' returns the description. When no row matches, the result is "0". For example, parCampo = 2
    ''' with a match returns dsFuncaoIntegrante.
    ''' </summary>
    Public Function Retorna_FuncaoTCE(parCodigoFuncao As Short, parCampo As Short) As String
        On Error GoTo Cath
        Dim rst As DAORecordset

        ' When supCreateRecordset returns True, the function ends without assigning a result, so
        ' the caller receives Nothing.
        If supCreateRecordset("SELECT FTCE.cdFuncaoIntegrante, FTCE.dsFuncaoIntegrante" _
                & " FROM FUNCAOINTEGRANTE F" _
                & " INNER JOIN TIPO_FUNCAO_INTEGRANTE FTCE" _
                & "    ON F.ID_TIPO_FUNCAO_INTEGRANTE =  FTCE.ID " _
                & " WHERE F.cdFuncaoIntegrante = " & parCodigoFuncao, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, rst) Then Exit Function

        If Not rst.EOF Then
            If parCampo = 1 Then
                Retorna_FuncaoTCE = rst("cdFuncaoIntegrante").Value
            Else
                Retorna_FuncaoTCE = rst("dsFuncaoIntegrante").Value
            End If
        Else
            Retorna_FuncaoTCE = "0"
        End If

        rst.Close()
        Exit Function
Cath:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Function
    ''' <summary>
    ''' Returns the description for a function code within the current glbPrefeitura country and
    ''' state, so the same code can give different text per state. With no matching row the result
    ''' stays Nothing, which concatenates as empty text in the messages built by Valida_ComissaoTCE.
    ''' </summary>
    Public Function Retorna_DescricaoFuncaoTCE(parCodigo As Short) As String
        On Error GoTo Cath
        Dim rst As DAORecordset
        If supCreateRecordset("SELECT dsFuncaoIntegrante " _
                & " FROM TIPO_FUNCAO_INTEGRANTE " _
                & " WHERE cdPais = " & glbPrefeitura.cdPais _
                & "   AND cdUF = " & glbPrefeitura.cdUF _
                & "   AND cdFuncaoIntegrante = " & parCodigo, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, rst) Then Exit Function

        If rst.EOF = False Then
            Retorna_DescricaoFuncaoTCE = rst("dsFuncaoIntegrante").Value
        End If

        rst.Close()
        Exit Function
Cath:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Function

    ''' <summary>
    ''' Returns True only when the members in parMembroComissao satisfy the rules for
    ''' parTipoComissao; otherwise it returns False with the reason in parMensagem. Each case first
    ''' builds strTextoBase, the allowed-function text, from descriptions. It then sets booErro when
    ''' a required function is missing or a disallowed one is present, collecting missing ones in
    ''' strFuncoes. A type outside E, P, G, S and C matches no case and returns True without
    ''' touching parMensagem.
    ''' </summary>
    Public Function Valida_ComissaoTCE(parTipoComissao As String, parModulo As String, parMembroComissao As SULibrary.clsContainer, ByRef parMensagem As String) As Boolean


        Dim strFuncoes As String = ""
        Dim strTextoBase As String = ""
        Dim objFuncao As New Torravo.LC.clsFuncaoIntegrante

        Try
            ' Set first so that an exception caught below leaves the result False.
            Valida_ComissaoTCE = False
            Dim booErro As Boolean = False
            strFuncoes = ""

            Select Case parTipoComissao
                Case "E", "P" ' Comissão Especial ou Comissão Permanente
                    strTextoBase = objFuncao.Retorna_DescricaoFuncaoTCE(6) & ", " & objFuncao.Retorna_DescricaoFuncaoTCE(5) & " e " & objFuncao.Retorna_DescricaoFuncaoTCE(7) & "."
                    ' Or, unlike OrElse, evaluates every Locate call. For Especial or Permanente,
                    ' booErro comes only from a disallowed function, never from a missing one, so
                    ' strFuncoes stays empty for this type.
                    If parMembroComissao.Locate("FuncaoTCE", enuFuncaoIntegranteTCERS.Equipe_de_Apoio) Or
                        parMembroComissao.Locate("FuncaoTCE", enuFuncaoIntegranteTCERS.Leiloeiro) Or
                        parMembroComissao.Locate("FuncaoTCE", enuFuncaoIntegranteTCERS.Pregoeiro) Or
                        parMembroComissao.Locate("FuncaoTCE", enuFuncaoIntegranteTCERS.Servidor_Designado) Or
                        parMembroComissao.Locate("FuncaoTCE", enuFuncaoIntegranteTCERS.AgenteContratacao) Then
                        ' Quando a comissão tiver alguma das funções:
                        ' Equipe de Apoio,Leiloeiro,Servidor Designado, Agente de Contratação ou Pregoeiro, pula as validações abaixo.
                        booErro = True
                    End If

                    If booErro Then
                        ' The message replaces any earlier parMensagem text. Execution then
                        ' reaches the final booErro block, which adds nothing here because
                        ' strFuncoes is empty, and returns False.
                        parMensagem = "Conforme definição do TCE/RS, a Comissão " & If(parTipoComissao = "E", "Especial", "Permanente") & " somente poderá ser composta por " & strTextoBase
                    ElseIf parMembroComissao.Count < 3 Then
                        parMensagem = "Conforme definição do TCE/RS, a Comissão " & If(parTipoComissao = "E", "Especial", "Permanente") & " deverá ter no mínimo três integrantes, sendo composta por " & strTextoBase
                        objFuncao = Nothing
                        Exit Function
                    End If

                Case "G" ' Comissão Pregoeiro
                    strTextoBase = objFuncao.Retorna_DescricaoFuncaoTCE(3) & " e " & objFuncao.Retorna_DescricaoFuncaoTCE(1) & ", sendo que um deles deverá ser " & objFuncao.Retorna_DescricaoFuncaoTCE(3) & "."
                    'Alerta de que deve ter um Pregoeiro e uma Equipe de Apoio

                    If Not parMembroComissao.Locate("FuncaoTCE", enuFuncaoIntegranteTCERS.Pregoeiro) Then
                        ' Each missing required function adds its description plus ", " to
                        ' strFuncoes, so the final block can list every missing one.
                        strFuncoes += objFuncao.Retorna_DescricaoFuncaoTCE(3) & ", "
                        booErro = True
                    End If

                    If Not parMembroComissao.Locate("FuncaoTCE", enuFuncaoIntegranteTCERS.Equipe_de_Apoio) Then
                        strFuncoes += objFuncao.Retorna_DescricaoFuncaoTCE(1) & ", "
                        booErro = True
                    End If

                    ' A disallowed function sets booErro even when both required functions are
                    ' present, giving the "somente poderá" message without a missing-function
                    ' list.
                    If parMembroComissao.Locate("FuncaoTCE", enuFuncaoIntegranteTCERS.Leiloeiro) Or
                        parMembroComissao.Locate("FuncaoTCE", enuFuncaoIntegranteTCERS.Membro_Suplente) Or
                        parMembroComissao.Locate("FuncaoTCE", enuFuncaoIntegranteTCERS.Presidente) Or
                        parMembroComissao.Locate("FuncaoTCE", enuFuncaoIntegranteTCERS.Secretario) Or
                        parMembroComissao.Locate("FuncaoTCE", enuFuncaoIntegranteTCERS.Servidor_Designado) Or
                        parMembroComissao.Locate("FuncaoTCE", enuFuncaoIntegranteTCERS.AgenteContratacao) Then
                        '   Quando a comissão tiver alguma  das funções
                        '   Leiloeiro, Membro Suplente, Presidente, Secretário, Servidor Designado ou Agente de Contratação, pula a validação abaixo.
                        booErro = True
                    End If

                    If booErro Then
                        parMensagem = "Conforme definição do TCE/RS, a Comissão " & "Pregoeiro somente poderá ser composta por " & strTextoBase
                    ElseIf parMembroComissao.Count < 3 Then
                        parMensagem = "Conforme definição do TCE/RS, a Comissão " & "Pregoeiro deverá ter no mínimo três integrantes, sendo composta por " & strTextoBase
                        objFuncao = Nothing
                        Exit Function
                    End If

                Case "S" ' Servidor Designado
                    strTextoBase = objFuncao.Retorna_DescricaoFuncaoTCE(2) & "."
                    'Alerta de que deve ter um Servidor Designado

                    If Not parMembroComissao.Locate("FuncaoTCE", enuFuncaoIntegranteTCERS.Servidor_Designado) Then
                        strFuncoes += objFuncao.Retorna_DescricaoFuncaoTCE(2) & ", "
                        booErro = True
                    End If

                    If parMembroComissao.Locate("FuncaoTCE", enuFuncaoIntegranteTCERS.Equipe_de_Apoio) Or
                       parMembroComissao.Locate("FuncaoTCE", enuFuncaoIntegranteTCERS.Membro_Suplente) Or
                       parMembroComissao.Locate("FuncaoTCE", enuFuncaoIntegranteTCERS.Pregoeiro) Or
                       parMembroComissao.Locate("FuncaoTCE", enuFuncaoIntegranteTCERS.Presidente) Or
                       parMembroComissao.Locate("FuncaoTCE", enuFuncaoIntegranteTCERS.Secretario) Or
                        parMembroComissao.Locate("FuncaoTCE", enuFuncaoIntegranteTCERS.Leiloeiro) Or
                        parMembroComissao.Locate("FuncaoTCE", enuFuncaoIntegranteTCERS.AgenteContratacao) Then
                        '   Quando a comissão tiver alguma das funções:
                        ' Equipe de Apoio, Leiloeiro, Membro Suplente, Presidente, Secretário, Agente de Contratação ou Pregoeiro, pula validação abaixo
                        booErro = True
                    End If

                    If booErro Then
                        parMensagem = "Conforme definição do TCE/RS, a Comissão " & "Servidor Designado somente poderá ser composta por " & strTextoBase
                    ElseIf parMembroComissao.Count < 1 Then
                        parMensagem = "Conforme definição do TCE/RS, a Comissão " & "Servidor Designado deverá ter no mínimo um integrante, sendo composta por " & strTextoBase
                        objFuncao = Nothing
                        Exit Function
                    End If

                Case "C" ' Agente de Contratação
                    strTextoBase = objFuncao.Retorna_DescricaoFuncaoTCE(8) & " e " & objFuncao.Retorna_DescricaoFuncaoTCE(1) & ", sendo que um deles deverá ser " & objFuncao.Retorna_DescricaoFuncaoTCE(8) & "."
                    'Alerta de que deve ter um Agente de Contrtação e uma Equipe de Apoio, sendo que uma delas deve ser o  Agente de Contratação

                    If Not parMembroComissao.Locate("FuncaoTCE", enuFuncaoIntegranteTCERS.AgenteContratacao) Then
                        strFuncoes += objFuncao.Retorna_DescricaoFuncaoTCE(8) & ", "
                        booErro = True
                    End If

                    If parMembroComissao.Locate("FuncaoTCE", enuFuncaoIntegranteTCERS.Membro_Suplente) Or
                       parMembroComissao.Locate("FuncaoTCE", enuFuncaoIntegranteTCERS.Pregoeiro) Or
                       parMembroComissao.Locate("FuncaoTCE", enuFuncaoIntegranteTCERS.Presidente) Or
                       parMembroComissao.Locate("FuncaoTCE", enuFuncaoIntegranteTCERS.Secretario) Or
                       parMembroComissao.Locate("FuncaoTCE", enuFuncaoIntegranteTCERS.Leiloeiro) Or
                        parMembroComissao.Locate("FuncaoTCE", enuFuncaoIntegranteTCERS.Servidor_Designado) Then
                        '   Quando a comissão tiver alguma  das funções:
                        '   Leiloeiro, Membro Suplente, Presidente, Secretário, Servidor Designado ou Pregoeiro, pula validação abaixo
                        booErro = True
                    End If

                    If booErro Then
                        parMensagem = "Conforme definição do TCE/RS, a Comissão " & "Agente de Contratação somente poderá ser composta por " & strTextoBase
                    ElseIf parMembroComissao.Count < 1 Then
                        parMensagem = "Conforme definição do TCE/RS, a Comissão " & "Agente de Contratação deverá ter no mínimo um integrante, sendo composta por " & strTextoBase
                        objFuncao = Nothing
                        Exit Function
                    End If
            End Select

            ' Every path that set booErro ends here with False. The message set in the case above
            ' gets the missing-function list appended when strFuncoes has content.
            If booErro = True Then
                ' Significa que a Comissão não obedece a nenhum dos grupos de validação acima. É preciso tratar os faltantes

                If VB6Methods.Len6(Trim(strFuncoes)) > 0 Then ' Significa que existem alguns itens obrigatórios faltantes
                    ' The "LC - Principal" caller gets a blank line before the list; other callers
                    ' get a single space, which keeps the list on the same line.
                    If parModulo = "LC - Principal" Then
                        parMensagem += vbNewLine & vbNewLine
                    Else
                        parMensagem += " "
                    End If
                    parMensagem += "Esta Comissão não possui nenhum membro com a Função: "
                    ' Left drops the trailing ", " of the last item: "A, B, " has length 6, Left
                    ' keeps 4 characters to give "A, B", and the period makes "A, B.".
                    parMensagem += Left(strFuncoes, VB6Methods.Len6(strFuncoes) - 2) & "."
                End If
                objFuncao = Nothing
                Exit Function
            End If

            ' Reached when the matched case found nothing wrong, or when no case matched at all.
            Valida_ComissaoTCE = True
            objFuncao = Nothing

        Catch ex As Exception
            ' Err is filled for the caught exception, so the translated text is shown. The result
            ' stays False from the assignment at the start of the Try.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

End Class
