' Holds one PorteEmpresa entry's code and description and offers three ways to reach the table. A
' paged lookup sets the code. A search by code sets code and description. A loader fills a combo
' box with every entry.
Imports SULibrary
Imports VBLibrary

Public Class clsPorteEmpresa

    Private glfCodigo As Integer
    Private glfDescricao As String

    Public Property Descricao() As String
        Get
            Descricao = glfDescricao
        End Get

        Set(ByVal Value As String)
            glfDescricao = Value
        End Set
    End Property

    Public Property Codigo() As Integer
        Get
            Codigo = glfCodigo
        End Get

        Set(ByVal Value As Integer)
            glfCodigo = Value
        End Set
    End Property

    ''' <summary>
    ''' The lookup returns only cdPorteEmpresa, which is converted straight from c.ItemSelect.
    ''' Descricao is not refreshed here, so BuscaPorCodigo is needed when the description matters.
    ''' </summary>
    Public Sub ConsultaF2(ByVal pFormChamador As SUControls.SUForm)
        Dim c As clsConsultaF2 = New clsConsultaF2
        Dim sbSQL As New System.Text.StringBuilder(String.Empty)
        sbSQL.Clear()

        sbSQL = RetornaSQLConsulta("")
        c.TituloConsulta = "Consulta dos Portes da Empresa"
        c.NomeTabela = String.Empty
        c.Retorno = "cdPorteEmpresa"
        c.SQL = sbSQL.ToString
        c.FormChamador = pFormChamador
        c.Largura = 10000
        c.AdicionaCampoLista("cdPorteEmpresa", "Código", 9, False, False)
        c.AdicionaCampoLista("nmPorteEmpresa", "Descrição", 35, True, False)
        c.ExecutaConsulta(clsConsultaF2.enuTipoConsultaF2.GridPaginada)

        If c.ItemSelect <> String.Empty Then
            Me.glfCodigo = CInt(c.ItemSelect)
        End If
    End Sub

    ''' <summary>
    ''' Ordered by name for the lookup, whereas CarregaCombo orders by code.
    ''' </summary>
    Private Function RetornaSQLConsulta(ByVal pCondicaoWhere As String) As System.Text.StringBuilder
        Dim sbSQL As New System.Text.StringBuilder(String.Empty)
        sbSQL.Clear()

        sbSQL.AppendLine(" SELECT PE.cdPorteEmpresa, PE.nmPorteEmpresa ")
        sbSQL.AppendLine(" FROM PorteEmpresa PE ")
        If (Len(Trim(pCondicaoWhere)) > 0) Then
            sbSQL.AppendLine(pCondicaoWhere)
        End If
        sbSQL.AppendLine(" ORDER BY PE.nmPorteEmpresa ")

        RetornaSQLConsulta = sbSQL
    End Function

    ''' <summary>
    ''' A miss sets pMensagem and clears Descricao but keeps Codigo. A failed query changes nothing
    ''' and leaves pMensagem as passed.
    ''' </summary>
    Public Sub BuscaPorCodigo(ByVal pCodigo As Integer, ByRef pMensagem As String)
        Dim sbSQL As New System.Text.StringBuilder(String.Empty)
        sbSQL.Clear()

        Dim rs As DAORecordset
        If supConsultaSQL(RetornaSQLConsulta("WHERE PE.cdPorteEmpresa = " & pCodigo).ToString, , glbDataBaseODBC, rs) Then
            If Not rs.EOF Then
                Me.glfCodigo = CInt(rs("cdPorteEmpresa").Value)
                Me.glfDescricao = rs("nmPorteEmpresa").Value.ToString
            Else
                pMensagem = "Porte da Empresa não cadastrado."
                Me.glfDescricao = ""
            End If
            rs.Close()
        End If
    End Sub

    ''' <summary>
    ''' Appends one item per row without clearing the combo first. Each row's code goes into
    ''' ItemData of the item just added (NewIndex), so a selected item maps back to cdPorteEmpresa.
    ''' </summary>
    Public Sub CarregaCombo(ByVal comboBox As SUControls.ISUComboBox)
        Using qry As New clsQuery("", Nothing)
            qry.Append(" SELECT cdPorteEmpresa, nmPorteEmpresa
                            FROM PORTEEMPRESA
                            ORDER BY cdPorteEmpresa ")
            qry.Open("", -1)
            qry.Iterate(
                Sub()
                    comboBox.AddItem(qry("nmPorteEmpresa").AsString, -1)
                    comboBox.ItemData(comboBox.NewIndex) = qry("cdPorteEmpresa").AsInteger
                End Sub)
        End Using
    End Sub

End Class
