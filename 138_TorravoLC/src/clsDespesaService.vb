Imports [AS].Comum
Imports SULibrary
Imports System.Text
Imports VBLibrary
''' <summary>
''' Expense lookups and SP-only validations. Every check returns True for other states, so callers
''' can run it unconditionally.
''' </summary>
Public Class clsDespesaService

#Region " < Métodos Públicos > "

    ''' <summary>
    ''' Obtém o nome da despesa (Órgão + Categoria Econômica)
    ''' </summary>
    ''' <param name="ano">Exercício</param>
    ''' <param name="despesa">Código da despesa</param>
    ''' <returns>Nome da Despesa</returns>
    Public Shared Function ObterNomeDespesa(ano As Short, despesa As Integer) As String

        Dim sql As New StringBuilder
        sql.AppendLine("select O.nmOrgao as NomeOrgao, Cat.dsCategoriaEconomica as NomeCategoria")
        sql.AppendLine("from DESPESA D")
        sql.AppendLine("left join ORGAO O on O.cdOrgaoReduzido = D.cdOrgaoReduzido and O.dtAno = D.dtAno")
        sql.AppendLine("left join CATEGORIAECONOMICA Cat on Cat.cdCategoriaEconomica = D.cdCategoriaEconomica and Cat.dtAno = D.dtAno")
        sql.AppendLine(String.Format("where D.dtAno={0} and D.cdDespesa={1}", ano, despesa))

        Dim rs As DAORecordset = Nothing

        ' The Finally below closes the recordset even when reading a field throws.
        clsSQL.Consulta(sql.ToString, rs, 512)

        Try
            Return rs("NomeOrgao").Value & " - " & rs("NomeCategoria").Value
        Finally
            rs.Close()
        End Try

    End Function

    ''' <summary>
    ''' Valida se o código natureza da despesa da despesa é compatível com o tipo de processo
    ''' </summary>
    ''' <param name="exercicio">Exercício</param>
    ''' <param name="codigoDespesa">Código da despesa</param>
    ''' <param name="codigoTipoProcesso">Código tipo do processo</param>
    ''' <returns>Retorna verdadeiro se valido conforme regras para Natureza de Despesa x Tipos de processo.</returns>
    Public Shared Function ValidaNatDespesa_ModalidadeProcesso(ByVal exercicio As Short, ByVal codigoDespesa As Integer, ByVal codigoTipoProcesso As Short, ByVal tipoCredenciamento As Short) As Boolean
        ' Overload that shows the blocking message box itself and discards the message text.
        Return ValidaNatDespesa_ModalidadeProcesso(exercicio, codigoDespesa, codigoTipoProcesso, True, Nothing, tipoCredenciamento)
    End Function

    ''' <summary>
    ''' Valida se o código natureza da despesa da despesa é compatível com o tipo de processo
    ''' </summary>
    ''' <param name="exercicio">Exercício</param>
    ''' <param name="codigoDespesa">Código da despesa</param>
    ''' <param name="codigoTipoProcesso">Código tipo do processo</param>
    ''' <param name="mensagem">Mensagem de erro</param>
    ''' <returns>Retorna verdadeiro se valido conforme regras para Natureza de Despesa x Tipos de processo.</returns>
    Public Shared Function ValidaNatDespesa_ModalidadeProcesso(ByVal exercicio As Short, ByVal codigoDespesa As Integer, ByVal codigoTipoProcesso As Short, ByRef mensagem As String, ByVal tipoCredenciamento As Short) As Boolean
        ' Overload that hands the message back through mensagem for the caller to show. A box may
        ' still appear when the parameter is not 1.
        Return ValidaNatDespesa_ModalidadeProcesso(exercicio, codigoDespesa, codigoTipoProcesso, False, mensagem, tipoCredenciamento)
    End Function


#End Region

#Region " < Métodos Privados > "

    ''' <summary>
    ''' Valida se o código natureza da despesa da despesa é compatível com o tipo de processo
    ''' </summary>
    ''' <param name="exercicio">Exercício</param>
    ''' <param name="codigoDespesa">Código da despesa</param>
    ''' <param name="codigoTipoProcesso">Código tipo do processo</param>
    ''' <param name="exibirMensagemImpeditiva">Exibe mensagem impeditiva</param>
    ''' <returns>Retorna verdadeiro se valido conforme regras para Natureza de Despesa x Tipos de processo.</returns>
    Private Shared Function ValidaNatDespesa_ModalidadeProcesso(ByVal exercicio As Short, ByVal codigoDespesa As Integer, ByVal codigoTipoProcesso As Short, ByVal exibirMensagemImpeditiva As Boolean, ByRef mensagem As String, ByVal tipoCredenciamento As Short) As Boolean

        ' States other than SP have no nature-of-expense rule, so any combination passes.
        If glbPrefeitura.sgUF <> "SP" Then Return True

        ' The rule applies only from the 2020 fiscal year onward. Earlier years always pass.
        If exercicio < 2020 Then Return True

        Dim MsgAlerta As String
        Dim tipoAlerta As Short

        Dim objQuery As New clsQuery
        ' The parameter is read per fiscal year, e.g. "NaturezaDespesaModalidade2021" for 2021. A
        ' year with no parameter set blocks below.
        Dim glbSPNaturezaDespesaModalidade_2020 As String = funLeParametro("NaturezaDespesaModalidade" & exercicio)

        ' An empty parameter always blocks. The box is shown only in the blocking overload, but
        ' the text always goes back through mensagem.
        If Trim(glbSPNaturezaDespesaModalidade_2020) = "" Then
            MsgAlerta = "O GARMETIX LC não conseguiu efetuar a leitura dos parâmetros da despesa para o exercício " & exercicio & "." & vbCrLf
            MsgAlerta = MsgAlerta & "Retorne ao módulo Principal, altere o exercício do GARMETIX LC para " & exercicio & " na barra de status do sistema e repita o procedimento desejado."
            If exibirMensagemImpeditiva Then supSMsgBox(MsgAlerta, vbOKOnly + vbCritical)
            mensagem = MsgAlerta
            Return False
        End If

        ' A non-numeric parameter makes CShort throw here. 1 selects the warning icon, and 2 is
        ' the only value that lets the process continue after an alert.
        tipoAlerta = CShort(glbSPNaturezaDespesaModalidade_2020)

        Try
            objQuery.Open(clsDespesaRepository.MontaSQLDespesa(exercicio, codigoDespesa))

            If Not objQuery.EOF Then
                ' Only these nature codes are restricted. Any other nature, or an expense not
                ' found (EOF), returns True.
                Select Case CInt(objQuery.Field("NaturezaDespesa").Value)
                    Case 33903943
                        '=== serviço de energia elétrica
                        If codigoTipoProcesso <> 1 And codigoTipoProcesso <> 2 Then
                            MsgAlerta = "Para as despesas com serviço de energia elétrica, o Tipo de Licitação deve ser Dispensa por Limite ou Dispensa por Justificativa, conforme comunicado Audesp 071/2020."
                        End If
                    Case 33903944
                        '=== água e esgoto
                        If codigoTipoProcesso <> 3 OrElse codigoTipoProcesso = 3 And tipoCredenciamento Then
                            MsgAlerta = "Para as despesas com serviço de água e esgoto, o Tipo de Licitação deve ser Inexigibilidade, conforme comunicado Audesp 071/2020."
                        End If
                    Case 33903615, 33903910
                        '=== serviço de locação de imóveis
                        If codigoTipoProcesso <> 1 And codigoTipoProcesso <> 2 Then
                            MsgAlerta = "Para as despesas com serviço de locação de imóveis, o Tipo de Licitação deve ser Dispensa por Limite ou Dispensa por Justificativa, conforme comunicado Audesp 071/2020."
                        End If
                End Select

                ' MsgAlerta stays Nothing when no case set it, which IsNullOrEmpty treats as no
                ' alert.
                If Not String.IsNullOrEmpty(MsgAlerta) Then
                    ' When tipoAlerta is not 1, the box is shown even from the overload that only
                    ' wants the text back, and mensagem is then left unchanged.
                    If exibirMensagemImpeditiva OrElse tipoAlerta <> 1 Then
                        supSMsgBox(MsgAlerta, If(CInt(tipoAlerta) = 1, MB_ICONWARNING + vbOKOnly, MB_ICONAsterisk + vbOKOnly))
                    Else
                        mensagem = MsgAlerta
                    End If

                    ' Once an alert exists, tipoAlerta 2 lets it continue (True) and every other
                    ' value blocks (False).
                    Return (CInt(tipoAlerta) = 2)

                End If

            End If

            Return True
        Finally
            ' The query is closed on every path, including the early Returns and exceptions.
            objQuery.Close()
        End Try

    End Function

    ''' <summary>
    ''' Valida o código de aplicação da despesa (somente para SP)
    ''' </summary>
    ''' <param name="exercicio">Exercício</param>
    ''' <param name="codigoDespesa">Código da despesa</param>
    ''' <returns>Retorna verdadeiro se o código de aplicação da despesa for válido.</returns>
    Public Shared Function ValidaCodAplicacaoDespesas(ByVal exercicio As Short, ByVal codigoDespesa As Integer) As Boolean

        If glbPrefeitura.sgUF = "SP" Then
            Return ValidaCodAplicacaoDespesa(exercicio, codigoDespesa)
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Valida o código de aplicação (somente para SP)
    ''' </summary>
    ''' <param name="codigoAplicacao">Código da aplicação</param>
    ''' <returns>Retorna verdadeiro se o código de aplicação for válido.</returns>
    Public Shared Function ValidarCodigoAplicacao(ByVal codigoAplicacao As String) As Boolean

        If glbPrefeitura.sgUF = "SP" Then
            Return ValidaCodigoAplicacao(codigoAplicacao)
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Valida o código de aplicação: para códigos iniciados em 100, 200, 300, 400, 500 ou 600,
    ''' o restante do código não pode ser zero.
    ''' </summary>
    ''' <param name="codigoAplicacao">Código da aplicação</param>
    ''' <returns>Retorna verdadeiro se o código de aplicação for válido.</returns>
    Private Shared Function ValidaCodigoAplicacao(ByVal codigoAplicacao As String) As Boolean

        ' Codes with any other prefix always pass, whatever their remaining digits.
        If Left(codigoAplicacao, 3) = "100" OrElse
           Left(codigoAplicacao, 3) = "200" OrElse
           Left(codigoAplicacao, 3) = "300" OrElse
           Left(codigoAplicacao, 3) = "400" OrElse
           Left(codigoAplicacao, 3) = "500" OrElse
           Left(codigoAplicacao, 3) = "600" Then

            ' A remainder that Val reads as 0, such as "0000" or text with no leading digits,
            ' makes the code invalid.
            If Val(Right(codigoAplicacao, VB6Methods.Len6(codigoAplicacao) - 3)) = 0 Then
                Return False
            End If

        End If

        Return True

    End Function


    ''' <summary>
    ''' Valida o código de aplicação da despesa, exibindo mensagem quando inválido
    ''' </summary>
    ''' <param name="exercicio">Exercício</param>
    ''' <param name="codigoDespesa">Código da despesa</param>
    ''' <returns>Retorna verdadeiro se o código de aplicação da despesa for válido.</returns>
    Private Shared Function ValidaCodAplicacaoDespesa(ByVal exercicio As Short, ByVal codigoDespesa As Integer) As Boolean


        Dim rs As New clsQuery

        Try
            rs.Open(clsDespesaRepository.MontaSQLDespesa(exercicio, codigoDespesa))

            ' An expense that is not found is accepted. Only a found expense with an invalid
            ' application code is rejected.
            If Not rs.EOF Then

                If Not ValidaCodigoAplicacao(rs.Field("cdAplicacao").Value) Then
                    ' The message is always shown here. Callers only get False and no text.
                    supSMsgBox("Despesa não pode ser utilizada, pois possui código de aplicação principal vinculado.", vbCritical + vbOKOnly)
                    Return False
                End If

                Return True

            End If

            Return True
        Finally
            rs.Close()
        End Try


    End Function

#End Region


End Class
