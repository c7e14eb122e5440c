' Opens F2 lookup dialogs for obras and bens públicos and hands the chosen key back to the caller,
' either by writing it into an input mask or through a ByRef argument. Each lookup runs the same
' sequence: build the SQL, set the title, table and return column, declare the visible columns,
' then call ExecutaConsulta and read the selection. The obra lookup reads its result from the
' shared glbItemSelect and clears it afterwards. The bem público lookups read ItemSelect from the
' lookup object itself. The SQL text comes from clsObraRepository or from RetornaSqlBemPublico.
Imports System.Text
Imports [AS].Comum
Imports SULibrary
Imports SUControls

Public Class clsObrasServiceComum
    ''' <summary>
    ''' When pPesquisaFiltros is True, the list is filtered by year, process number and management
    ''' unit, and it gains UG and Processo columns. Otherwise only pIdProcessoLicitatorio selects
    ''' the obras, and the year, number and unit parameters are ignored.
    ''' </summary>
    Public Shared Sub ConsultaF2Obra(pIdProcessoLicitatorio As Integer, pCampo As ISUMask, pPesquisaFiltros As Boolean, pDtAnoProcesso As Integer, pNrProcessoLicitatorio As Integer, pCdUnidadeGestora As String)
        Dim objConsultaF2 As New clsConsultaF2()

        objConsultaF2.SQL = ExecutaMontaSQLListaDadosBasicosObras(pPesquisaFiltros, pIdProcessoLicitatorio, pDtAnoProcesso, pNrProcessoLicitatorio, pCdUnidadeGestora)
        objConsultaF2.TituloConsulta = "Obras"
        objConsultaF2.NomeTabela = "OBRA"
        objConsultaF2.Retorno = "CODIGO"

        If pPesquisaFiltros Then
            objConsultaF2.AdicionaCampoLista("cdUnidadeGestora", "UG", 5, False, False)

            objConsultaF2.AdicionaCampoLista("Processo", "Processo", 13, False, False)
        End If

        objConsultaF2.AdicionaCampoLista("CODIGO", "Código", 6, False, False)

        objConsultaF2.AdicionaCampoLista("DATA_CADASTRO", "Data", 10, False, False)

        objConsultaF2.AdicionaCampoLista("OBJETO_OBRA", "Objeto da Obra", 70, True, False)

        objConsultaF2.ExecutaConsulta(clsConsultaF2.enuTipoConsultaF2.Qualquer)

        objConsultaF2 = Nothing

        supVoltaCampo(pCampo)

        ' The selection arrives through the global glbItemSelect. It is cleared after being copied
        ' into the field so a later lookup cannot pick up this value, and TAB then moves focus out
        ' of the field.
        If Not (IsNull(glbItemSelect) Or glbItemSelect = String.Empty) Then
            pCampo.Text = glbItemSelect

            glbItemSelect = ""

            SendKeys("{TAB}")
        End If
    End Sub

    ''' <summary>
    ''' Returns True and sets id only when a row was picked; an empty ItemSelect leaves id unchanged
    ''' and returns False. Codigo is shown as two zero-padded parts, so Codigo_Funcao 4 and
    ''' Codigo_Bem_Publico 12 display as 04.12.
    ''' </summary>
    Public Shared Function ConsultaF2BemPublico(ByRef id As Integer) As Boolean
        Dim objConsultaF2 As New clsConsultaF2()
        objConsultaF2.SQL = "select ID," & vbCrLf &
                            "             right('00'+cast(Codigo_Funcao as varchar(2)),2) + '.' + right('00'+cast(Codigo_Bem_Publico as varchar(2)),2) as Codigo," & vbCrLf &
                            "             Descricao from BEM_PUBLICO_TCE order by Descricao"
        objConsultaF2.TituloConsulta = "Pesquisar Bem Público"
        objConsultaF2.NomeTabela = "BEM_PUBLICO_TCE"
        objConsultaF2.Retorno = "ID"
        objConsultaF2.AdicionaCampoLista("ID", "ID", 10, False, False)
        objConsultaF2.AdicionaCampoLista("Codigo", "Código", 10, False, False)
        objConsultaF2.AdicionaCampoLista("Descricao", "Descrição", 50, True, False)
        objConsultaF2.ExecutaConsulta(clsConsultaF2.enuTipoConsultaF2.Qualquer)

        If objConsultaF2.ItemSelect <> String.Empty Then
            id = CInt(objConsultaF2.ItemSelect)
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Limits the lookup to the ids in listaBensPublicos and writes the chosen ID straight into
    ''' bemPublico, leaving the field untouched when nothing is picked.
    ''' </summary>
    Public Shared Sub ConsultaF2BemPublico(formChamador As SUForm, bemPublico As ISUMask, listaBensPublicos As List(Of clsBemPublicoTCE))
        Dim objConsultaF2 As New clsConsultaF2()
        objConsultaF2.TituloConsulta = "Consulta dos Bens Públicos"
        objConsultaF2.NomeTabela = String.Empty
        objConsultaF2.Retorno = "ID"
        objConsultaF2.SQL = RetornaSqlBemPublico(listaBensPublicos)
        objConsultaF2.FormChamador = formChamador
        objConsultaF2.Largura = 10000
        With objConsultaF2
            .AdicionaCampoLista("ID", "ID", 10, False, False)
            .AdicionaCampoLista("CODIGO", "Código", 10, False, False)
            .AdicionaCampoLista("DESCRICAO", "Descrição", 50, True, False)
        End With
        objConsultaF2.ExecutaConsulta(clsConsultaF2.enuTipoConsultaF2.Qualquer)
        If objConsultaF2.ItemSelect <> String.Empty Then
            bemPublico.Text = objConsultaF2.ItemSelect

            SendKeys("{TAB}")
        End If
    End Sub

    Private Shared Function RetornaSqlBemPublico(listaBensPublicos As List(Of clsBemPublicoTCE)) As String
        Dim constantSQL As New StringBuilder(String.Empty)
        ' The ids are joined into a comma-separated list, so items with Id 3 and 7 produce WHERE
        ' ID IN(3,7).
        Dim itens As String = String.Join(",", listaBensPublicos.Select(Function(item) item.Id))

        constantSQL.Clear()
        constantSQL.AppendLine(
            String.Format(
                " SELECT ID, RIGHT('00' + CAST(CODIGO_FUNCAO AS VARCHAR(2)), 2) + '.' + RIGHT('00' + CAST(CODIGO_BEM_PUBLICO AS VARCHAR(2)), 2) AS CODIGO,
                             DESCRICAO 
                             FROM BEM_PUBLICO_TCE
                             WHERE ID IN({0})
                             ORDER BY DESCRICAO ", itens))

        Return constantSQL.ToString()
    End Function

    Private Shared Function ExecutaMontaSQLListaDadosBasicosObras(pPesquisaFiltros As Boolean, pIdProcessoLicitatorio As Integer, pDtAnoProcesso As Integer, pNrProcessoLicitatorio As Integer, pCdUnidadeGestora As String) As String
        If pPesquisaFiltros Then
            Return clsObraRepository.MontaSQLListaDadosBasicosObras(pDtAnoProcesso, pNrProcessoLicitatorio, pCdUnidadeGestora)
        Else
            Return clsObraRepository.MontaSQLListaDadosBasicosObras(pIdProcessoLicitatorio)
        End If
    End Function
End Class
