' Reads and updates priority data for bidding processes: the regional priority of a process, via
' PROCESSOLICITATORIO_COMPLEMENTO joined to TIPO_PRIORIDADE, and the supplier priority types in
' TIPO_PRIORIDADE_FORNECEDOR, as a full list or for one proponent of one process via PROPONENTE.
' Every member is Shared and builds its SQL by concatenating numeric arguments. It runs that SQL
' through clsQuery when rows are iterated, or through the clsSQL single-value readers. Both
' proponent lookups fall back to NaoSeEnquadra when nothing comes back.
Imports [AS].Comum

Public Class clsProcessoPrioridadeRepository

#Region " Estrutura "

    ''' <summary>
    ''' Represents one TIPO_PRIORIDADE_FORNECEDOR row: the table ID, which PROPONENTE references;
    ''' the CODIGO, read as an enum; and the DESCRICAO, shown to users.
    ''' </summary>
    Public Class clsPrioridadeFornecedor

#Region " Propriedades "

        Public Property id As Integer

        Public Property Codigo As enuTipoPrioridadeFornecedor

        Public Property Descricao As String

#End Region

#Region " Construtor "

        Public Sub New(ByVal id As Integer, ByVal codigo As enuTipoPrioridadeFornecedor, ByVal descricao As String)
            Me.id = id
            Me.Codigo = codigo
            Me.Descricao = descricao
        End Sub

#End Region

    End Class

#End Region

    ''' <summary>
    ''' Reads the CODIGO of the priority linked to the process's complement row. The short value
    ''' becomes the enum member with the same number.
    ''' </summary>
    Public Shared Function RetornaTipoPrioridadeRegionalProcesso(ByVal idProcesso As Integer) As enuTipoPrioridadeRegionalMEEPP

        Using query As New clsQuery

            query.Append("SELECT TP.CODIGO ")
            query.Append("  FROM PROCESSOLICITATORIO_COMPLEMENTO PC")
            query.Append(" INNER JOIN TIPO_PRIORIDADE TP ON TP.ID = PC.FK_TP_PRIORIDADE")
            query.Append(" WHERE PC.FK_PROCESSOLICITATORIO = " & idProcesso)
            query.Open()

            Return CShort(query.Field("CODIGO").AsShort)

        End Using

    End Function

    ''' <summary>
    ''' Retorna array com Id e Descrição de Prioridade do Fornecedor para ser carregado em uma combo.
    ''' </summary>
    Public Shared Function MontaArrayPrioridadeFornecedor()

        Dim data As New List(Of Object)

        Using query As New clsQuery
            query.Append("SELECT CODIGO, DESCRICAO FROM TIPO_PRIORIDADE_FORNECEDOR ORDER BY CODIGO")
            query.Open()
            ' Iterate runs the lambda once per row, so the result is an Object() of two-element
            ' (code, description) arrays in CODIGO order. The function declares no return type, so
            ' callers receive the result as Object.
            query.Iterate(Sub() data.Add(VB6Methods.Array6(query.Field("CODIGO").AsInteger, query.Field("DESCRICAO").AsString)))
        End Using

        Return data.ToArray()

    End Function

    ''' <summary>
    ''' Retorna a lista de Tipo de Prioridade para Fornecedor
    ''' </summary>
    Public Shared Function MontaListaPrioridadeFornecedor() As List(Of clsPrioridadeFornecedor)

        Dim data As New List(Of clsPrioridadeFornecedor)

        Using query As New clsQuery
            query.Append("SELECT ID, CODIGO, DESCRICAO FROM TIPO_PRIORIDADE_FORNECEDOR ORDER BY CODIGO")
            query.Open()
            ' Both ID and CODIGO are kept because PROPONENTE links by ID, while other code
            ' compares by the enum built from CODIGO.
            query.Iterate(Sub() data.Add(New clsPrioridadeFornecedor(query.Field("ID").AsInteger, CType(query.Field("CODIGO").AsShort, enuTipoPrioridadeFornecedor), query.Field("DESCRICAO").AsString)))
        End Using

        Return data

    End Function

    Public Shared Function RetornaIdTipoPrioridadeFornecedorPorCodigo(codigo As Integer) As Integer

        Return clsSQL.LerValorAsInteger("SELECT ID FROM TIPO_PRIORIDADE_FORNECEDOR WHERE CODIGO = " & codigo)

    End Function

    Public Shared Function RetornaDescricaoTipoPrioridadeFornecedor(codigo As Integer) As String

        Return clsSQL.LerValorAsString("SELECT DESCRICAO FROM TIPO_PRIORIDADE_FORNECEDOR WHERE CODIGO = " & codigo)

    End Function

    ''' <summary>
    ''' Returns the TIPO_PRIORIDADE_FORNECEDOR ID stored on the proponent row, not its CODIGO;
    ''' RetornaCodigoPrioridadeProponente gives the enum instead.
    ''' </summary>
    Public Shared Function RetornaPrioridadeFornecedorProcesso(codigoFornecedor As Integer, idProcesso As Integer) As Integer

        Return clsSQL.LerValorAsInteger("SELECT ID_TIPO_PRIORIDADE_FORNECEDOR FROM PROPONENTE " &
                                        String.Format(" WHERE cdFornecedor = {0}", codigoFornecedor) &
                                        String.Format("   AND FK_PROCESSO_LICITATORIO = {0}", idProcesso))

    End Function

    Public Shared Function DescricaoTipoPrioridade(codigo As enuTipoPrioridadeFornecedor) As String

        Return clsSQL.LerValorAsString(String.Format("SELECT DESCRICAO FROM TIPO_PRIORIDADE_FORNECEDOR WHERE CODIGO = {0}", CShort(codigo)))

    End Function

    Public Shared Function RetornaDescricaoPrioridadeProponente(codigoFornecedor As Integer, idProcesso As Integer) As String

        Dim sql As New Text.StringBuilder

        sql.AppendLine("SELECT DESCRICAO")
        sql.AppendLine("  FROM TIPO_PRIORIDADE_FORNECEDOR T")
        sql.AppendLine(" INNER JOIN PROPONENTE P ON P.ID_TIPO_PRIORIDADE_FORNECEDOR = T.ID")
        sql.AppendLine(String.Format(" WHERE P.cdFornecedor = {0}", codigoFornecedor))
        sql.AppendLine(String.Format("   AND P.FK_PROCESSO_LICITATORIO = {0}", idProcesso))

        Dim descricao = clsSQL.LerValorAsString(sql.ToString())

        ' An empty description (no matching proponent priority) is replaced by the NaoSeEnquadra
        ' description, fetched with a second query.
        If descricao.Equals(String.Empty) Then
            Return DescricaoTipoPrioridade(enuTipoPrioridadeFornecedor.NaoSeEnquadra)
        End If

        Return descricao

    End Function

    Public Shared Function RetornaCodigoPrioridadeProponente(codigoFornecedor As Integer, idProcesso As Integer) As enuTipoPrioridadeFornecedor

        Dim sql As New Text.StringBuilder

        sql.AppendLine("SELECT CODIGO")
        sql.AppendLine("  FROM TIPO_PRIORIDADE_FORNECEDOR T")
        sql.AppendLine(" INNER JOIN PROPONENTE P ON P.ID_TIPO_PRIORIDADE_FORNECEDOR = T.ID")
        sql.AppendLine(String.Format(" WHERE P.cdFornecedor = {0}", codigoFornecedor))
        sql.AppendLine(String.Format("   AND P.FK_PROCESSO_LICITATORIO = {0}", idProcesso))

        Dim codigo = clsSQL.LerValorAsShort(sql.ToString())

        ' A zero result is treated as no priority and mapped to NaoSeEnquadra. Any other short
        ' value is returned as the enum member with that number.
        If codigo = 0 Then
            Return enuTipoPrioridadeFornecedor.NaoSeEnquadra
        End If

        Return codigo

    End Function

    ''' <summary>
    ''' Picks a TIPO_PRIORIDADE ID by code: for cdUF = enuUF.AP it reads the row with CODIGO 2, and
    ''' for every other UF the row with CODIGO 5. The Short that is read widens to Integer.
    ''' </summary>
    Public Shared Function RetornaIdNao(cdUF As enuUF) As Integer

        Select Case cdUF
            Case enuUF.AP : Return clsSQL.LerValorAsShort(String.Format("SELECT ID FROM TIPO_PRIORIDADE WHERE CODIGO = {0}", 2))
            Case Else : Return clsSQL.LerValorAsShort(String.Format("SELECT ID FROM TIPO_PRIORIDADE WHERE CODIGO = {0}", 5))
        End Select

    End Function

    ''' <summary>
    ''' Tipoprioridade must be a TIPO_PRIORIDADE ID, because it is written into FK_TP_PRIORIDADE.
    ''' Rows are matched by process year and number, not by process ID, and the result of
    ''' supExecutaSQL is returned as is.
    ''' </summary>
    Public Shared Function funGravaUpdatePrioridadadeProcesso(Tipoprioridade As Integer, ByVal processo As clsProcessoLicitatorio) As Boolean

        Dim strSQL As New Text.StringBuilder

        strSQL.AppendLine("UPDATE PROCESSOLICITATORIO_COMPLEMENTO")
        strSQL.AppendLine(String.Format("  SET FK_TP_PRIORIDADE = {0}", Tipoprioridade))
        strSQL.AppendLine(String.Format("WHERE DT_ANO_PROCESSO = {0}", processo.DtAnoProcesso))
        strSQL.AppendLine(String.Format("  AND NR_PROCESSO = {0}", processo.NrProcesso))

        Return SULibrary.modSUSQL.supExecutaSQL(strSQL.ToString(), 0)

    End Function

#Region " Métodos "

    Public Shared Sub CarregaCombo(comboBox As SUControls.ISUComboBox)
        For Each prioridade In MontaListaPrioridadeFornecedor()
            comboBox.AddItem(prioridade.Descricao, -1)
            ' NewIndex points at the item just added, so ItemData must be set right after AddItem.
            ' It stores the table ID rather than CODIGO, so a selection maps back through the ID.
            comboBox.ItemData(comboBox.NewIndex) = prioridade.id
        Next
    End Sub

#End Region

End Class
