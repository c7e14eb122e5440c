' Offers the type-of-licitação F2 lookup and the validation of a typed code. Both are built on one
' query, so the list and the validation accept the same codes. Consulta and the protected Valida
' both call MontaConsulta, which fixes the SELECT and FROM and takes its WHERE clause from the
' overridable MontaWhereConsulta; the base version keeps codes above zero and subclasses narrow it
' further. The public Valida first resolves the typed code in TipoLicitacao and checks the TCE
' mapping for the current glbPrefeitura when its UF has TCE types. It then writes the description
' back to the field and delegates to the protected Valida.
Imports System.Text
Imports System.Windows.Forms
Imports SUControls
Imports [AS].Comum
Imports LC.Resources

Friend Class clsTipoLicitacaoBaseService
    Inherits clsValidacaoCampoBaseService

    Public Sub Consulta(ByVal pCodigoTipoProcesso As Short,
                        ByVal pCodigoTipoModalidade As Short,
                        ByVal pCodigoFinalidadeProcesso As Short,
                        ByVal pDataExpedicao As Date,
                        ByVal pCredenciamento As Short,
                        ByVal pPregaoEletronico As Short,
                        ByVal parInEletronica As Short,
                        ByVal pCampoRetorno As ISUMask,
                        ByVal pConcessao As Boolean,
                        ByVal pMaiorDescontoTabelaPreco As Boolean,
                        ByVal parIdLeiLicitacao As Integer)

        ' ORDER BY is appended here rather than in MontaConsulta so that the protected Valida can
        ' add its own AND condition to the same text. For that reason an override of
        ' MontaWhereConsulta must not emit ORDER BY itself.
        Dim lcsTipoLicitacao = New clsConsultaF2() With {
  .TituloConsulta = "Tipo de Licitação",
  .NomeTabela = "TipoLicitacao",
  .Retorno = "cdTipoLicitacao",
  .SQL = MontaConsulta(pCodigoTipoProcesso, pCodigoTipoModalidade, pCodigoFinalidadeProcesso, pDataExpedicao, pCredenciamento, pPregaoEletronico, parInEletronica, pConcessao, pMaiorDescontoTabelaPreco, parIdLeiLicitacao) + " ORDER BY TL.dsTipoLicitacao " }

        ' The two list columns match the two columns that MontaConsulta selects, and
        ' cdTipoLicitacao is also the column named in Retorno.
        lcsTipoLicitacao.AdicionaCampoLista("cdTipoLicitacao", "Código", 0, False, False)
        lcsTipoLicitacao.AdicionaCampoLista("dsTipoLicitacao", "Descrição", 0, False, False)
        lcsTipoLicitacao.CampoRetorno = pCampoRetorno

        lcsTipoLicitacao.ExecutaConsulta(CType(1, clsConsultaF2.enuTipoConsultaF2))
    End Sub

    ''' <summary>
    ''' Builds the full query text from a fixed SELECT of code and description over TipoLicitacao,
    ''' aliased TL, followed by whatever MontaWhereConsulta returns. Every filtering argument passes
    ''' through unchanged to that hook.
    ''' </summary>
    Private Function MontaConsulta(ByVal pCodigoTipoProcesso As Short,
                                   ByVal pCodigoTipoModalidade As Short,
                                   ByVal pCodigoFinalidadeProcesso As Short,
                                   ByVal pDataExpedicao As Date,
                                   ByVal pCredenciamento As Short,
                                   ByVal pPregaoEletronico As Short,
                                   ByVal parInEletronica As Short,
                                   ByVal pConcessao As Boolean,
                                   ByVal pMaiorDescontoTabelaPreco As Boolean,
                                   ByVal parIdLeiLicitacao As Integer) As String

        Dim lsbSQL As New StringBuilder
        lsbSQL.AppendLine(" SELECT TL.cdTipoLicitacao, ")
        lsbSQL.AppendLine("        TL.dsTipoLicitacao ")
        lsbSQL.AppendLine(" FROM TipoLicitacao TL ")
        lsbSQL.AppendLine(MontaWhereConsulta(pCodigoTipoProcesso,
                                             pCodigoTipoModalidade,
                                             pCodigoFinalidadeProcesso,
                                             pDataExpedicao,
                                             pCredenciamento,
                                             pPregaoEletronico,
                                             parInEletronica,
                                             pConcessao,
                                             pMaiorDescontoTabelaPreco,
                                             parIdLeiLicitacao))
        Return lsbSQL.ToString
    End Function

    ''' <summary>
    ''' Hook for subclasses to filter the list; the base version accepts every row whose code is
    ''' above zero. An override that filters should begin its text with WHERE, because the protected
    ''' Valida appends an AND clause directly after it.
    ''' </summary>
    Protected Overridable Function MontaWhereConsulta(ByVal pCodigoTipoProcesso As Short,
                                                      ByVal pCodigoTipoModalidade As Short,
                                                      ByVal pCodigoFinalidadeProcesso As Short,
                                                      ByVal pDataExpedicao As Date,
                                                      ByVal pCredenciamento As Short,
                                                      ByVal pPregaoEletronico As Short,
                                                      ByVal parInEletronica As Short,
                                                      ByVal pConcessao As Boolean,
                                                      ByVal pMaiorDescontoTabelaPreco As Boolean,
                                                      ByVal parIdLeiLicitacao As Integer) As String
        Return " WHERE TL.cdTipoLicitacao > 0 "
    End Function

    ''' <summary>
    ''' Accepts the code only if it appears in the same query that Consulta lists, by adding an
    ''' equality on TL.cdTipoLicitacao. For example, with the base WHERE, code 0 returns no record
    ''' and MsgValidacaoTipoLicitacao is passed, together with sgUF, to LancaMsgValidacao.
    ''' </summary>
    Protected Overridable Sub Valida(ByVal pCodigoTipoLicitacao As Integer,
                                     ByVal pCodigoTipoProcesso As Short,
                                     ByVal pCodigoTipoModalidade As Short,
                                     ByVal pCodigoFinalidadeProcesso As Short,
                                     ByVal pDataExpedicao As Date,
                                     ByVal pCredenciamento As Short,
                                     ByVal pPregaoEletronico As Short,
                                     ByVal parInEletronica As Short,
                                     ByVal pConcessao As Boolean,
                                     ByVal pMaiorDescontoTabelaPreco As Boolean,
                                     ByVal parIdLeiLicitacao As Integer)

        Using lcsValida As New clsQuery("", Nothing)
            lcsValida.Append(MontaConsulta(pCodigoTipoProcesso,
                                           pCodigoTipoModalidade,
                                           pCodigoFinalidadeProcesso,
                                           pDataExpedicao,
                                           pCredenciamento,
                                           pPregaoEletronico,
                                           parInEletronica,
                                           pConcessao,
                                           pMaiorDescontoTabelaPreco,
                                           parIdLeiLicitacao))

            ' The code is given as the {0} argument. The leading AND depends on the WHERE that
            ' MontaWhereConsulta produced.
            lcsValida.Append("   AND TL.cdTipoLicitacao = {0}",
                             pCodigoTipoLicitacao)

            lcsValida.Open("", -1)

            If Not lcsValida.HasRecords Then
                LancaMsgValidacao(My.Resources.MsgValidacaoTipoLicitacao,
                                  glbPrefeitura.sgUF)
            End If
        End Using

    End Sub

    Public Sub Valida(ByVal pCodigoTipoProcesso As Short,
                      ByVal pCodigoTipoModalidade As Short,
                      ByVal pCodigoFinalidadeProcesso As Short,
                      ByVal pDataExpedicao As Date,
                      ByVal pCampo As ISUMask,
                      ByVal pCredenciamento As Short,
                      ByVal pPregaoEletronico As Short,
                      ByVal parInEletronica As Short,
                      ByVal pConcessao As Boolean,
                      ByVal pMaiorDescontoTabelaPreco As Boolean,
                      ByVal parIdLeiLicitacao As Integer)

        ' Runs before any LancaMsgValidacao call in this method, so the field is handed to the
        ' inherited service first.
        AtribuiCampo(pCampo)

        ' A code of 0 can never pass the base filter TL.cdTipoLicitacao > 0 in the protected
        ' Valida called at the end.
        Dim lcoCodigoTipoLicitacao As Short = TryParseShort(pCampo.Text, 0)

        Using lcsTipoLicitacao As New clsQuery("", Nothing)
            ' Reads the description and both TCE mapping columns in one query, so the mapping
            ' check below needs no second lookup.
            lcsTipoLicitacao.Append(" SELECT dsTipoLicitacao, cdTipoLicitacaoTCE, cdTipoLicitacaoTCE2013 ")
            lcsTipoLicitacao.Append(" FROM TipoLicitacao ")
            lcsTipoLicitacao.Append(" WHERE cdTipoLicitacao = {0}", lcoCodigoTipoLicitacao)
            lcsTipoLicitacao.Open("", -1)

            If Not lcsTipoLicitacao.HasRecords Then
                LancaMsgValidacao(My.Resources.MsgValidacaoTipoLicitacaoNaoCadastrado)
            End If

            ' The mapping is checked only when TIPOLICITACAOTCE holds rows for the prefecture's
            ' country and UF; for any other UF, a registered code passes this step.
            If UnidadeFederativaPossuiTipoLicitacaoTce() Then
                Dim lcsMsgTipoLicitacao As String = String.Format("Não foi encontrado um relacionamento do Tipo de Licitação correspondente ao TCE/{0}.{1}{2}Realize o relacionamento através do Módulo Principal do {3}, no menu ", glbPrefeitura.sgUF, vbNewLine, vbNewLine, "GARMETIX LC") +
                                                                  "Cadastros \ Processo \ Tipo de Licitação."
                ' PE is checked against cdTipoLicitacaoTCE2013 and every other UF against
                ' cdTipoLicitacaoTCE. A value of 0 in the chosen column counts as an unmapped type
                ' and produces the message built above.
                If glbPrefeitura.UF = enuUF.PE Then
                    If (lcsTipoLicitacao.Field("cdTipoLicitacaoTCE2013").AsInteger = 0) Then
                        LancaMsgValidacao(lcsMsgTipoLicitacao)
                    End If
                Else
                    If (lcsTipoLicitacao.Field("cdTipoLicitacaoTCE").AsInteger = 0) Then
                        LancaMsgValidacao(lcsMsgTipoLicitacao)
                    End If
                End If
            End If

            ' Copies dsTipoLicitacao into the field's Description before the list rules below are
            ' applied.
            pCampo.Description = lcsTipoLicitacao.Field("dsTipoLicitacao").AsString
        End Using

        ' Applies the list rules last, so a code that is registered and mapped is still refused if
        ' the current process data would not list it.
        Valida(lcoCodigoTipoLicitacao,
               pCodigoTipoProcesso,
               pCodigoTipoModalidade,
               pCodigoFinalidadeProcesso,
               pDataExpedicao,
               pCredenciamento,
               pPregaoEletronico,
               parInEletronica,
               pConcessao,
               pMaiorDescontoTabelaPreco,
               parIdLeiLicitacao)
    End Sub

    ''' <summary>
    ''' True when at least one TIPOLICITACAOTCE row exists for glbPrefeitura.cdPais and cdUF; TOP 1
    ''' limits the check to a single row.
    ''' </summary>
    Private Function UnidadeFederativaPossuiTipoLicitacaoTce() As Boolean
        Return clsSQL.ConsultaTemRegistros(String.Format("SELECT TOP 1 cdTipoLicitacaoTCE 
                                             FROM TIPOLICITACAOTCE 
                                             WHERE cdPais = {0} 
                                               AND cdUf = {1} ",
                                             glbPrefeitura.cdPais,
                                             glbPrefeitura.cdUF), Nothing)
    End Function

End Class
