''' <summary>
''' Holds one category's code and description and fills them from the Categoria table in two ways.
''' ConsultaF2 opens the shared lookup grid over the SQL from RetornaSQLConsulta and keeps only the
''' chosen code. BuscaPorCodigo runs the same SELECT narrowed to one code and loads both fields.
''' Both share RetornaSQLConsulta, so the column list and ordering stay the same in each path.
''' </summary>
Public Class clsCategoria

    Private glfCodigo As Integer
    Private glfDescricao As String

    Public Property Descricao As String
        Get
            Return glfDescricao
        End Get
        Set(pValue As String)
            glfDescricao = pValue
        End Set
    End Property
    Public Property Codigo As Integer
        Get
            Return glfCodigo
        End Get
        Set(pValue As Integer)
            glfCodigo = pValue
        End Set
    End Property

    ''' <summary>
    ''' The grid shows cdCategoria at width 9 and dsCategoria at width 35, marked as the default
    ''' search field, and returns cdCategoria. Only glfCodigo changes on selection; Descricao keeps
    ''' its earlier value, so call BuscaPorCodigo afterwards if the description is needed.
    ''' </summary>
    Public Sub ConsultaF2(pFormChamador As SUControls.SUForm)
        Dim objConsulta As clsConsultaF2 = New clsConsultaF2()
        Dim strSQL As Text.StringBuilder = New Text.StringBuilder(String.Empty) : strSQL.Clear()

        strSQL = Me.RetornaSQLConsulta()

        objConsulta.TituloConsulta = "Consulta das Categorias"
        objConsulta.NomeTabela = String.Empty
        objConsulta.Retorno = "cdCategoria"
        objConsulta.SQL = strSQL.ToString()
        objConsulta.FormChamador = pFormChamador
        objConsulta.Largura = 10000
        objConsulta.AdicionaCampoLista("cdCategoria", "Código", 9, False, False)
        objConsulta.AdicionaCampoLista("dsCategoria", "Descrição", 35, True, False)


        objConsulta.ExecutaConsulta(clsConsultaF2.enuTipoConsultaF2.GridPaginada)

        ' An empty ItemSelect means nothing was chosen in the grid, so the current code is left
        ' unchanged.
        If Not objConsulta.ItemSelect = String.Empty Then
            'As Consultas F2 retornam somente 1 valor
            Me.glfCodigo = CInt(SULibrary.modSULIB.supRetiraRetorno())
        End If
    End Sub

    ''' <summary>
    ''' Fills both fields when the code exists. Otherwise it sets pMensagem and clears only the
    ''' description, leaving Codigo as it was. If supConsultaSQL returns False, nothing changes and
    ''' pMensagem is not touched.
    ''' </summary>
    Public Sub BuscaPorCodigo(pCodigo As Integer, ByRef pMensagem As String)
        Dim strSQL As Text.StringBuilder = New Text.StringBuilder(String.Empty) : strSQL.Clear()
        Dim rstTempo As VBLibrary.DAORecordset = Nothing

        ' pCodigo is an Integer, so it is inlined as digits; 7 gives " WHERE C.cdCategoria = 7".
        strSQL = Me.RetornaSQLConsulta(" WHERE C.cdCategoria = " & pCodigo)

        If SULibrary.modSUSQL.supConsultaSQL(strSQL.ToString, 0, SULibrary.modSUSQL.glbDataBaseODBC, rstTempo) Then
            If Not rstTempo.EOF Then
                Me.glfCodigo = CInt(rstTempo("cdCategoria").Value)
                Me.glfDescricao = rstTempo("dsCategoria").Value.ToString()
            Else
                pMensagem = "Categoria não cadastrada."
                Me.glfDescricao = ""
            End If

            rstTempo.Close()
        End If

    End Sub

    ''' <summary>
    ''' Builds SELECT, FROM Categoria C, an optional filter line and ORDER BY dsCategoria, in that
    ''' order. The filter must carry its own WHERE keyword, and a blank or whitespace-only filter is
    ''' skipped.
    ''' </summary>
    Private Function RetornaSQLConsulta(Optional pCondicaoWhere As String = "") As Text.StringBuilder

        Dim strSQL As Text.StringBuilder = New Text.StringBuilder(String.Empty) : strSQL.Clear()

        'cdCategoria
        'dsCategoria
        strSQL.AppendLine(" SELECT C.cdCategoria, C.dsCategoria ")
        strSQL.AppendLine(" FROM Categoria C ")

        If Len(Trim(pCondicaoWhere)) > 0 Then
            strSQL.AppendLine(pCondicaoWhere)
        End If

        strSQL.AppendLine(" ORDER BY C.dsCategoria ")

        Return strSQL
    End Function
End Class
