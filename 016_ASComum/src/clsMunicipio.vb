' Holds a municipality's ID, name and state abbreviation. It fills them either from an interactive
' paged lookup or from a direct search by ID. Both paths use the SELECT built by
' RetornaSQLConsulta, which joins Municipio to UnidadeFederacao and Pais.
Imports SULibrary
Imports VBLibrary

Public Class clsMunicipio

    Private glfID As Integer
    Private glfNomeMunicipio As String
    Private glfSiglaUF As String

    Public Property SiglaUF() As String
        Get
            SiglaUF = glfSiglaUF
        End Get

        Set(ByVal Value As String)
            glfSiglaUF = Value
        End Set
    End Property

    Public Property NomeMunicipio() As String
        Get
            NomeMunicipio = glfNomeMunicipio
        End Get

        Set(ByVal Value As String)
            glfNomeMunicipio = Value
        End Set
    End Property

    Public Property ID() As Integer
        Get
            ID = glfID
        End Get

        Set(ByVal Value As Integer)
            glfID = Value
        End Set
    End Property

    ''' <summary>
    ''' Opens a paged lookup grid over all municipalities. When the user picks a row, only ID and
    ''' name are taken; SiglaUF keeps its old value.
    ''' </summary>
    Public Sub ConsultaF2(ByVal pFormChamador As SUControls.SUForm)
        Dim c As clsConsultaF2 = New clsConsultaF2
        Dim sbSQL As New System.Text.StringBuilder(String.Empty)
        sbSQL.Clear()

        sbSQL = RetornaSQLConsulta("")
        c.TituloConsulta = "Consulta dos Municípios"
        c.NomeTabela = String.Empty
        c.Retorno = "ID nmMunicipio"
        c.SQL = sbSQL.ToString
        c.FormChamador = pFormChamador
        c.Largura = 10000
        c.AdicionaCampoLista("ID", "ID", 9, False, False)
        c.AdicionaCampoLista("cdMunicipio", "Município", 9, False, False)
        c.AdicionaCampoLista("nmMunicipio", "Nome do Município", 35, True, False)
        c.AdicionaCampoLista("sgUF", "UF", 5, False, False)
        c.AdicionaCampoLista("nmUF", "Nome da UF", 20, False, False)
        c.AdicionaCampoLista("cdPais", "País", 5, False, False)
        c.AdicionaCampoLista("nmPais", "Nome do País", 15, False, False)
        c.ExecutaConsulta(clsConsultaF2.enuTipoConsultaF2.GridPaginada)

        If c.ItemSelect <> String.Empty Then
            ' The two supRetiraRetorno reads follow the field order given in c.Retorno: first ID,
            ' then nmMunicipio.
            Me.glfID = CInt(supRetiraRetorno())
            Me.glfNomeMunicipio = supRetiraRetorno()
        End If
    End Sub

    ''' <summary>
    ''' On a hit, ID, name and UF are copied from the row. On a miss only pMensagem and the name
    ''' change, and ID and SiglaUF keep their old values. If the query itself fails, nothing changes
    ''' and pMensagem stays as passed.
    ''' </summary>
    Public Sub BuscaPorID(ByVal pID As Integer, ByRef pMensagem As String)
        Dim sbSQL As New System.Text.StringBuilder(String.Empty)
        sbSQL.Clear()

        Dim rs As DAORecordset
        If supConsultaSQL(RetornaSQLConsulta("WHERE M.ID = " & pID).ToString, , glbDataBaseODBC, rs) Then
            If Not rs.EOF Then
                Me.glfID = CInt(rs("ID").Value)
                Me.glfNomeMunicipio = rs("nmMunicipio").Value.ToString
                Me.glfSiglaUF = rs("sgUF").Value.ToString
            Else
                pMensagem = "Município não cadastrado."
                Me.glfNomeMunicipio = ""

            End If
            rs.Close()
        End If
    End Sub

    Private Function RetornaSQLConsulta(ByVal pCondicaoWhere As String) As System.Text.StringBuilder
        Dim sbSQL As New System.Text.StringBuilder(String.Empty)
        sbSQL.Clear()

        sbSQL.AppendLine(" SELECT M.ID, M.cdMunicipio, M.nmMunicipio, M.cdUF, UF.sgUF, UF.nmUF, M.cdPais, P.nmPais ")
        sbSQL.AppendLine(" FROM Municipio M ")
        ' Inner joins leave out a municipality whose country/state pair or country has no match.
        ' The state join matches on both cdPais and cdUF.
        sbSQL.AppendLine(" INNER JOIN UnidadeFederacao UF ON(UF.cdPais = M.cdPais ")
        sbSQL.AppendLine("                               AND UF.cdUF = M.cdUF) ")
        sbSQL.AppendLine(" INNER JOIN Pais P ON(P.cdPais = M.cdPais) ")
        ' The condition is appended only when non-blank and always lands before ORDER BY, so
        ' callers pass a complete WHERE clause.
        If (Len(Trim(pCondicaoWhere)) > 0) Then
            sbSQL.AppendLine(pCondicaoWhere)
        End If
        sbSQL.AppendLine(" ORDER BY M.nmMunicipio ")

        RetornaSQLConsulta = sbSQL
    End Function

End Class
