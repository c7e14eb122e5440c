' Loads one ORGAO row into an object and formats its code and short name for display. Both
' constructors build a SELECT of the same nine columns, run it through modSUSQL.supConsultaSQL and
' pass the recordset to Inicializa, which copies the current row into the fields; the constructor
' then closes the recordset. If the query call reports failure, the constructor returns with every
' field at its default, and exceptions are sent to supTrataErro. UsuarioPossuiPermissao reuses the
' loaded year and reduced code to query USUARIOORGAO.
Imports SULibrary

Public Class clsOrgao

#Region "Campos"
    Private glfcdOrgaoReduzido As Integer
    Private glfdtAno As Short
    Private glfcdOrgao As String
    ''' <summary>
    ''' Stays Nothing until a row is read or NaOrgao is set. OrgaoFormatado and
    ''' CodigoFormatado_NomeReduzido use this as their not-loaded test.
    ''' </summary>
    Private glfNaOrgao As String
    Private glfNmOrgao As String
    Private glfCdOrgaoPai As Integer
    Private glfsgOrgao As String
    Private glfnrNivel As Short
    Private glfID As Integer

#End Region
    Public Property ID As Integer
        Get
            Return glfID
        End Get
        Set(value As Integer)
            glfID = value
        End Set
    End Property

#Region "Construtores"

    ''' <summary>
    ''' Looks up by the pair cdOrgaoReduzido and dtAno. If several rows match, Inicializa copies
    ''' only the recordset's current row.
    ''' </summary>
    Public Sub New(pcdOrgaoReduzido As Integer,
                   pdtAno As Short)
        Try
            Dim varSQL As New System.Text.StringBuilder(String.Empty)

            varSQL.AppendLine(" SELECT ID,")
            varSQL.AppendLine("        cdOrgao,")
            varSQL.AppendLine("        dtAno,")
            varSQL.AppendLine("        NaOrgao,")
            varSQL.AppendLine("        NmOrgao,")
            varSQL.AppendLine("        cdOrgaoPai,")
            varSQL.AppendLine("        sgOrgao,")
            varSQL.AppendLine("        nrNivel,")
            varSQL.AppendLine("        cdOrgaoReduzido")
            varSQL.AppendLine(" FROM ORGAO")
            varSQL.AppendLine(String.Format(" WHERE cdOrgaoReduzido = {0}", pcdOrgaoReduzido))
            varSQL.AppendLine(String.Format("   AND dtAno = {0}", pdtAno))

            Dim varConsulta As VBLibrary.DAORecordset
            ' A failed query exits before Inicializa, so the object keeps default fields and the
            ' formatted properties return empty strings.
            If Not modSUSQL.supConsultaSQL(varSQL.ToString, 0, modSUSQL.glbDataBaseODBC, varConsulta) Then Exit Sub

            Inicializa(varConsulta)
            varConsulta.Close()
        Catch exec As Exception
            ' Receives the VB Err object rather than exec. Fields already copied before the
            ' failure keep their values.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same load, keyed by the ID column alone.
    ''' </summary>
    Public Sub New(id As Integer)
        Try
            Dim varSQL As New System.Text.StringBuilder(String.Empty)

            varSQL.AppendLine(" SELECT ID,")
            varSQL.AppendLine("        cdOrgao,")
            varSQL.AppendLine("        dtAno,")
            varSQL.AppendLine("        NaOrgao,")
            varSQL.AppendLine("        NmOrgao,")
            varSQL.AppendLine("        cdOrgaoPai,")
            varSQL.AppendLine("        sgOrgao,")
            varSQL.AppendLine("        nrNivel,")
            varSQL.AppendLine("        cdOrgaoReduzido")
            varSQL.AppendLine(" FROM ORGAO")
            varSQL.AppendLine(String.Format(" WHERE ID = {0}", id))

            Dim varConsulta As VBLibrary.DAORecordset
            If Not modSUSQL.supConsultaSQL(varSQL.ToString, 0, modSUSQL.glbDataBaseODBC, varConsulta) Then Exit Sub

            Inicializa(varConsulta)
            varConsulta.Close()
        Catch exec As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region


    ''' <summary>
    ''' Copies the current row without moving or closing the recordset, so the caller must close it.
    ''' On EOF only glfcdOrgao is set, to an empty string, and every other field keeps its earlier
    ''' value.
    ''' </summary>
    Public Sub Inicializa(consulta As VBLibrary.DAORecordset)

        If (Not consulta.EOF) Then
            glfID = consulta("ID").Value
            glfcdOrgaoReduzido = consulta("cdOrgaoReduzido").Value
            glfdtAno = consulta("dtAno").Value
            glfcdOrgao = consulta("cdOrgao").Value.ToString
            glfNaOrgao = consulta("NaOrgao").Value.ToString
            glfNmOrgao = consulta("NmOrgao").Value.ToString
            glfCdOrgaoPai = consulta("cdOrgaoPai").Value
            glfsgOrgao = consulta("sgORgao").Value.ToString
            glfnrNivel = consulta("nrNivel").Value
        Else
            glfcdOrgao = ""
        End If

    End Sub
    '----------------------------------------------------------------------------------------------------
    Public Property cdOrgaoReduzido As Integer
        Get
            cdOrgaoReduzido = glfcdOrgaoReduzido
        End Get
        Set(pcdOrgaoReduzido As Integer)
            glfcdOrgaoReduzido = pcdOrgaoReduzido
        End Set
    End Property

    Public Property nrNivel As Short
        Get
            nrNivel = glfnrNivel
        End Get
        Set(value As Short)
            glfnrNivel = value
        End Set
    End Property

    Public Property sgOrgao As String
        Get
            sgOrgao = glfsgOrgao
        End Get
        Set(psgOrgao As String)
            glfsgOrgao = psgOrgao
        End Set
    End Property

    Public Property cdOrgaoPai As Integer
        Get
            cdOrgaoPai = glfCdOrgaoPai
        End Get
        Set(pcdOrgaoPai As Integer)
            glfCdOrgaoPai = pcdOrgaoPai
        End Set
    End Property

    Public Property NmOrgao As String
        Get
            NmOrgao = glfNmOrgao
        End Get
        Set(pNmOrgao As String)
            glfNmOrgao = pNmOrgao
        End Set
    End Property

    Public Property NaOrgao As String
        Get
            NaOrgao = glfNaOrgao
        End Get
        Set(p_NaOrgao As String)
            glfNaOrgao = p_NaOrgao
        End Set
    End Property

    '----------------------------------------------------------------------------------------------------
    Public Property dtAno As Short
        Get
            dtAno = glfdtAno
        End Get
        Set(pdtAno As Short)
            glfdtAno = pdtAno
        End Set
    End Property
    '----------------------------------------------------------------------------------------------------
    Public Property cdOrgao As String
        Get
            cdOrgao = glfcdOrgao
        End Get
        Set(pcdOrgao As String)
            glfcdOrgao = pcdOrgao
        End Set
    End Property
    '----------------------------------------------------------------------------------------------------
    Public ReadOnly Property OrgaoFormatado As String
        Get
            ' The mask comes from modOrgao.ProcuraMascaraOrgao for the row's dtAno, so the same
            ' cdOrgao can format differently across years.
            If Me.glfNaOrgao Is Nothing Then
                OrgaoFormatado = ""
            Else
                OrgaoFormatado = supEditaMascara(Me.cdOrgao, modOrgao.ProcuraMascaraOrgao(Me.dtAno))
            End If
        End Get
    End Property
    '-----------------------------------------------------------------------------
    Public ReadOnly Property Codigo_NomeReduzido As String
        Get
            ' Has no not-loaded check: cdOrgao 0102 with short name X gives 0102 - X, but an
            ' object with no row yields just the separator.
            Codigo_NomeReduzido = String.Format(String.Format("{0} - {1}", Me.glfcdOrgao, Me.glfNaOrgao))
        End Get
    End Property
    '-----------------------------------------------------------------------------
    Public ReadOnly Property CodigoFormatado_NomeReduzido As String
        Get
            ' Joins the masked code from OrgaoFormatado and the short name with a separator,
            ' returning an empty string when no name was loaded.
            If Me.glfNaOrgao Is Nothing Then
                CodigoFormatado_NomeReduzido = ""
            Else
                CodigoFormatado_NomeReduzido = String.Format(String.Format("{0} - {1}",
                                                               Me.OrgaoFormatado,
                                                               Me.glfNaOrgao))
            End If
        End Get
    End Property
    '-----------------------------------------------------------------------------
    Public Function UsuarioPossuiPermissao(pCdUsuario As Integer) As Boolean

        ' Counts USUARIOORGAO rows for this object's dtAno and cdOrgaoReduzido and the given user,
        ' and any positive count grants permission. Both keys come from the loaded row, so on an
        ' object that found no row the count runs with 0 for each. Any exception is reported
        ' through supTrataErro and gives False.
        Try
            Dim varSQL As New System.Text.StringBuilder(String.Empty)

            varSQL.AppendLine(" SELECT COUNT(cdUsuario) AS QTD FROM USUARIOORGAO ")
            varSQL.AppendLine(String.Format(" WHERE dtAno = {0}", Me.glfdtAno))
            varSQL.AppendLine(String.Format("   AND cdOrgaoReduzido = {0}", Me.glfcdOrgaoReduzido))
            varSQL.AppendLine(String.Format("   AND cdUsuario = {0}", pCdUsuario))

            Dim varQtdRegistros As Short = CShort(modSUSQL.supValorSQL(varSQL.ToString, 0, modSUSQL.glbDataBaseODBC, "QTD", 0))
            UsuarioPossuiPermissao = varQtdRegistros > 0
        Catch exec As Exception
            supTrataErro(Err, Nothing)
            UsuarioPossuiPermissao = False
        End Try


    End Function

End Class
