' Supplies a fixed list of event type rows for the table named by Tabela to the generic
' clsTabelaFixa base, keyed by country, state and event code. GetDados builds a new list on every
' call by passing it to AdicionaDadosUFRS, which resolves the state code for "RS" and fills the
' list through the Item factory only when that lookup succeeds. Item stamps every row with the
' country held in glbPrefeitura at call time, so all rows share one country and one state.
' FL_TIPO_EVENTO_CONTRATO splits the rows into a group flagged 0 and a group flagged -1.
Imports [AS].Comum

Public Class clsTabelaFixa_TIPO_EVENTO_TCE
    Inherits clsTabelaFixa(Of clsTabelaFixa_TIPO_EVENTO_TCE.clsItem)

    Private _Tabela As String = "TIPO_EVENTO_TCE"
    ''' <summary>
    ''' Tabela associa ao objeto
    ''' </summary>
    Public Overrides ReadOnly Property Tabela() As String
        Get
            Return _Tabela
        End Get
    End Property

    ''' <summary>
    ''' The key field names are spelled exactly as the clsItem properties. Every row here has the
    ''' same CD_PAIS and CD_UF, so CD_TIPO_EVENTO_TCE alone must stay unique across both groups.
    ''' </summary>
    Private _CamposKey As String() = {"CD_PAIS", "CD_UF", "CD_TIPO_EVENTO_TCE"}

    ''' <summary>
    ''' Campos que compoem a PK
    ''' </summary>
    Public Overrides ReadOnly Property CamposKey As String()
        Get
            Return _CamposKey
        End Get
    End Property


    Public Class clsItem
        Public Property CD_PAIS As Int16
        Public Property CD_UF As Int16
        Public Property CD_TIPO_EVENTO_TCE As String
        Public Property DS_TIPO_EVENTO_TCE As String
        Public Property FL_TIPO_EVENTO_CONTRATO As Int16
    End Class

    ''' <summary>
    ''' The country is not a parameter: it is read from glbPrefeitura.cdPais each time a row is
    ''' built.
    ''' </summary>
    Private Function Item(ByVal cdUF As Int16,
                                   ByVal cdTipoEventoTCE As String,
                                   ByVal dsTipoEventoTce As String,
                                   ByVal flTipoEventoContrato As Int16) As clsItem
        Return New clsItem With {
            .CD_PAIS = glbPrefeitura.cdPais,
            .CD_UF = cdUF,
            .CD_TIPO_EVENTO_TCE = cdTipoEventoTCE,
            .DS_TIPO_EVENTO_TCE = dsTipoEventoTce,
            .FL_TIPO_EVENTO_CONTRATO = flTipoEventoContrato
          }
    End Function

    ''' <summary>
    ''' Returns an empty list when the RS state code cannot be resolved, because no other source
    ''' adds rows.
    ''' </summary>
    Public Overrides Function GetDados() As System.Collections.Generic.IEnumerable(Of clsItem)
        Dim _List As New List(Of clsItem)

        Call AdicionaDadosUFRS(_List)

        Return _List
    End Function

    Private Sub AdicionaDadosUFRS(ByVal Dados As List(Of clsItem))
        Dim cdUF As Int16

        cdUF = Global.[AS].Comum.clsUnidadeFederacaoRepository.RetornaCodigoUF(Global.[AS].Comum.glbPrefeitura.cdPais, "RS")
        ' For an Int16, Nothing is 0, so this test skips every row when the lookup returns 0. For
        ' example, a return of 0 makes GetDados yield zero rows.
        If cdUF <> Nothing Then
            ' Rows flagged 0 form the first group. The same flag value is repeated on each row
            ' through RPP.
            Dados.Add(Item(cdUF, "AED", "Alteração do edital", 0))
            Dados.Add(Item(cdUF, "AND", "Anulação por determinação judicial", 0))
            Dados.Add(Item(cdUF, "ANO", "Anulação de ofício", 0))
            Dados.Add(Item(cdUF, "EFC", "Encerramento por falta de propostas classificadas", 0))
            Dados.Add(Item(cdUF, "EFH", "Encerramento por falta de licitantes habilitados", 0))
            Dados.Add(Item(cdUF, "EFI", "Encerramento por falta de interessados", 0))
            Dados.Add(Item(cdUF, "ENC", "Encerramento", 0))
            Dados.Add(Item(cdUF, "ESC", "Esclarecimento", 0))
            Dados.Add(Item(cdUF, "IME", "Impugnação do edital", 0))
            Dados.Add(Item(cdUF, "PUB", "Publicação", 0))
            Dados.Add(Item(cdUF, "PUE", "Publicação do edital", 0))
            Dados.Add(Item(cdUF, "RCL", "Recurso de credenciamento/lances", 0))
            Dados.Add(Item(cdUF, "REE", "Republicação do edital", 0))
            Dados.Add(Item(cdUF, "REI", "Reinício", 0))
            Dados.Add(Item(cdUF, "REO", "Revogação de ofício", 0))
            Dados.Add(Item(cdUF, "RHA", "Recurso da habilitação", 0))
            Dados.Add(Item(cdUF, "RHP", "Recurso de habilitação/proposta", 0))
            Dados.Add(Item(cdUF, "RPR", "Recurso da proposta", 0))
            Dados.Add(Item(cdUF, "SDJ", "Suspensão por determinação judicial", 0))
            Dados.Add(Item(cdUF, "SUM", "Suspensão por medida cautelar", 0))
            Dados.Add(Item(cdUF, "SUO", "Suspensão de ofício", 0))
            Dados.Add(Item(cdUF, "RPP", "Recurso da proposta/projeto", 0))

            ' Rows flagged -1 form the second group. Several descriptions repeat from the first
            ' group under different codes: "Anulação de ofício" is ANO with flag 0 and AOC with
            ' flag -1. Callers must therefore tell rows apart by code and flag, not by
            ' description.
            Dados.Add(Item(cdUF, "ADC", "Anulação por determinação judicial", -1))
            Dados.Add(Item(cdUF, "AOC", "Anulação de ofício", -1))
            Dados.Add(Item(cdUF, "APO", "Apostila", -1))
            Dados.Add(Item(cdUF, "CON", "Encerramento de Contrato", -1))
            Dados.Add(Item(cdUF, "ORD", "Ordem de início", -1))
            Dados.Add(Item(cdUF, "PUC", "Publicação", -1))
            Dados.Add(Item(cdUF, "REC", "Retorno dos efeitos do contrato", -1))
            Dados.Add(Item(cdUF, "RES", "Rescisão/Extinção", -1))
            Dados.Add(Item(cdUF, "SCC", "Suspensão por cautelar", -1))
            Dados.Add(Item(cdUF, "SCD", "Suspensão por determinação judicial", -1))
            Dados.Add(Item(cdUF, "SCO", "Suspensão de ofício", -1))
            Dados.Add(Item(cdUF, "TAD", "Termo aditivo", -1))
            Dados.Add(Item(cdUF, "TRD", "Termo de recebimento definitivo", -1))
            Dados.Add(Item(cdUF, "TRP", "Termo de recebimento provisório", -1))
        End If
    End Sub

End Class
