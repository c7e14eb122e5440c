' Loads a summary of one PROCESSOLICITATORIO row, with its unidade gestora and process-type
' descriptions, into an object with plain read/write properties. Both constructors append a WHERE
' to the fixed query from RetornaSqlPadrao, run it with modSUSQL.supConsultaSQL and hand the
' recordset to AtualizaDados, which copies the current row and closes the recordset. When nothing
' is found, the fields keep their initializers. funRetornaSQLComum in clsFD_SQL_ProcessoDespesa
' builds one from a PKID only to read CodigoTipoProcesso and CodigoTipoModalidade.
Imports SULibrary

Public Class clsProcessoLicitatorioReduzido

#Region " Atributos "
    ''' <summary>
    ''' These zero and empty initializers are what a caller sees when no row matches or the query
    ''' call fails, so type and modality codes then come back as 0.
    ''' </summary>
    Private glfAnoProcesso As Short = 0
    Private glfNumeroProcesso As Integer = 0
    Private glfNumeroModalidade As Integer = 0
    Private glfCodigoUnidadegestora As Short = 0
    Private glfDescricaoUnidadeGestora As String = ""
    Private glfCodigoTipoProcesso As Short = 0
    Private glfCodigoTipoModalidade As Short = 0
    Private glfDescricaoTipoProcesso As String = ""
    Private glfPKID As Integer = 0
    ''' <summary>
    ''' If no row is read at all, both dates keep the Date type's default rather than the
    ''' placeholder AtualizaDados assigns.
    ''' </summary>
    Private glfDataHomologacao As Date
    Private glfDataExpedicao As Date
    ''' <summary>
    ''' Unlike the other text fields it has no initializer, so it stays Nothing when no row is
    ''' loaded.
    ''' </summary>
    Private glfDescricaoObjeto As String
    Private glfEhRegistroPreco As Boolean
    Private glfEhMaiorDescontoTabela As Boolean
#End Region

#Region " Propriedades "
    ''' <summary>
    ''' Every property only passes through to its field; setting one changes this object alone and
    ''' writes nothing to the database.
    ''' </summary>
    Public Property ehMaiordescontoTabela As Boolean
        Get
            Return Me.glfEhMaiorDescontoTabela
        End Get
        Set(value As Boolean)
            Me.glfEhMaiorDescontoTabela = value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property EhRegistroPreco As Boolean
        Get
            Return Me.glfEhRegistroPreco
        End Get
        Set(value As Boolean)
            Me.glfEhRegistroPreco = value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property DescricaoObjeto As String
        Get
            Return Me.glfDescricaoObjeto
        End Get
        Set(value As String)
            Me.glfDescricaoObjeto = value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property DataExpedicao As Date
        Get
            Return Me.glfDataExpedicao
        End Get
        Set(value As Date)
            Me.glfDataExpedicao = value
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property DataHomologacao As Date
        Get
            Return Me.glfDataHomologacao
        End Get
        Set(value As Date)
            Me.glfDataHomologacao = value
        End Set
    End Property

    '-----------------------------------------------------------------------------
    Public Property PKID As Integer
        Get
            Return Me.glfPKID
        End Get
        Set(pPKID As Integer)
            Me.glfPKID = pPKID
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property CodigoTipoModalidade As Short
        Get
            Return Me.glfCodigoTipoModalidade
        End Get
        Set(pCodigoModalidade As Short)
            Me.glfCodigoTipoModalidade = pCodigoModalidade
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property CodigoTipoProcesso As Short
        Get
            Return Me.glfCodigoTipoProcesso
        End Get
        Set(pCodigoTipoProcesso As Short)
            Me.glfCodigoTipoProcesso = pCodigoTipoProcesso
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property DescricaoTipoProcesso As String
        Get
            Return Me.glfDescricaoTipoProcesso
        End Get
        Set(pdsTpProcesso As String)
            Me.glfDescricaoTipoProcesso = pdsTpProcesso
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property CodigoUnidadeGestora As Short
        Get
            Return Me.glfCodigoUnidadegestora
        End Get
        Set(pcdUnidadegestora As Short)
            Me.glfCodigoUnidadegestora = pcdUnidadegestora
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property DescricaoUnidadeGestora As String
        Get
            Return Me.glfDescricaoUnidadeGestora
        End Get
        Set(DsUnidadegestora As String)
            Me.glfDescricaoUnidadeGestora = DsUnidadegestora
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property NumeroModalidade As Integer
        Get
            Return Me.glfNumeroModalidade
        End Get
        Set(pNumeroModalidade As Integer)
            Me.glfNumeroModalidade = pNumeroModalidade
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property NumeroProcesso As Integer
        Get
            Return Me.glfNumeroProcesso
        End Get
        Set(pNumeroProcesso As Integer)
            Me.glfNumeroProcesso = pNumeroProcesso
        End Set
    End Property
    '-----------------------------------------------------------------------------
    Public Property AnoProcesso As Short
        Get
            Return Me.glfAnoProcesso
        End Get
        Set(pAnoProcesso As Short)
            Me.glfAnoProcesso = pAnoProcesso
        End Set
    End Property
    '-----------------------------------------------------------------------------

#End Region

#Region " Construtores "

    ''' <summary>
    ''' Looks up by process year and number, and only the recordset's current row is copied.
    ''' </summary>
    Public Sub New(pAnoProcesso As Short,
                   pNumeroProcesso As Integer)
        Dim varConsulta As VBLibrary.DAORecordset

        Dim varSql As New System.Text.StringBuilder(String.Empty)

        varSql.AppendLine(Me.RetornaSqlPadrao)
        varSql.AppendLine(String.Format("  WHERE dtAnoProcesso = {0}", pAnoProcesso))
        varSql.AppendLine(String.Format("    AND nrProcesso = {0}", pNumeroProcesso))

        ' A failed query ends the constructor before AtualizaDados, leaving every field at its
        ' initializer.
        If Not modSUSQL.supConsultaSQL(varSql.ToString, 0, modSUSQL.glbDataBaseODBC, varConsulta) Then Exit Sub

        Me.AtualizaDados(varConsulta)
        varConsulta.Close()

    End Sub
    '-------------------------------------------------------------------------------------------------------------

    Public Sub New(pPKID As Integer)
        ' Same load keyed by PKID, the form clsFD_SQL_ProcessoDespesa uses.
        Dim varConsulta As VBLibrary.DAORecordset

        Dim varSql As New System.Text.StringBuilder(String.Empty)

        varSql.AppendLine(Me.RetornaSqlPadrao)
        varSql.AppendLine(String.Format("  WHERE PKID = {0}", pPKID))

        If Not modSUSQL.supConsultaSQL(varSql.ToString, 0, modSUSQL.glbDataBaseODBC, varConsulta) Then Exit Sub

        Me.AtualizaDados(varConsulta)
        varConsulta.Close()

    End Sub
    '-------------------------------------------------------------------------------------------------------------

#End Region

#Region " Métodos Privados "
    ''' <summary>
    ''' Returns the SELECT and joins without a WHERE, which each constructor's appended WHERE
    ''' completes. The UNIDADEGESTORA join takes that unit's highest dtAno with no upper bound, so
    ''' the description can come from a later year than the process. The TIPOPROCESSO join needs
    ''' both type and modality to match, and a process without a match returns no row.
    ''' </summary>
    Private Function RetornaSqlPadrao() As String
        Dim varSql As New System.Text.StringBuilder(String.Empty)

        varSql.AppendLine(" SELECT PL.dtAnoProcesso, ")
        varSql.AppendLine("        PL.nrProcesso, ")
        varSql.AppendLine("        PL.nrModalidade, ")
        varSql.AppendLine("        PL.cdUnidadeGestora, ")
        varSql.AppendLine("        UG.dsUnidadeGestora, ")
        varSql.AppendLine("        PL.cdTipoProcesso, ")
        varSql.AppendLine("        PL.cdTipoModalidade, ")
        varSql.AppendLine("        TP.dsTpProcesso, ")
        varSql.AppendLine("        PL.PKID, ")
        varSql.AppendLine("        PL.dtHomologacao, ")
        varSql.AppendLine("        PL.dtExpedicao, ")
        varSql.AppendLine("        PL.dsObjeto, ")
        varSql.AppendLine("        PL.inRegistroPreco, ")
        varSql.AppendLine("        PL.inMaiorDescontoTabela ")
        varSql.AppendLine(" FROM PROCESSOLICITATORIO PL ")
        varSql.AppendLine(" INNER JOIN UNIDADEGESTORA UG ON(UG.cdUnidadeGestora = PL.cdUnidadeGestora ")
        varSql.AppendLine("                             AND UG.dtAno = (SELECT MAX(UG2.dtAno) ")
        varSql.AppendLine("                                             FROM UNIDADEGESTORA UG2 ")
        varSql.AppendLine("                                             WHERE UG2.cdUnidadeGestora = PL.cdUnidadeGestora)) ")
        varSql.AppendLine(" INNER JOIN TIPOPROCESSO TP ON(TP.cdTpProcesso = PL.cdTipoProcesso ")
        varSql.AppendLine("                           AND TP.cdTpModalidade = PL.cdTipoModalidade) ")

        Return varSql.ToString
    End Function
    '-------------------------------------------------------------------------------------------------------------

    Private Function AtualizaDados(pConsulta As VBLibrary.DAORecordset) As Boolean
        ' Copies the current row only when not at EOF, and closes the recordset on both paths. It
        ' returns True whatever happened, so the result cannot tell whether a row was read, and
        ' the constructors ignore it.
        If Not pConsulta.EOF Then
            Me.glfAnoProcesso = pConsulta("DtAnoProcesso").Value
            Me.glfNumeroProcesso = pConsulta("nrProcesso").Value
            Me.glfNumeroModalidade = pConsulta("NrModalidade").Value
            Me.glfCodigoUnidadegestora = pConsulta("cdUnidadegestora").Value
            Me.glfDescricaoUnidadeGestora = pConsulta("dsUnidadegestora").Value.ToString
            Me.glfCodigoTipoProcesso = pConsulta("cdTipoProcesso").Value
            Me.glfCodigoTipoModalidade = pConsulta("cdTipoModalidade").Value
            Me.glfDescricaoTipoProcesso = pConsulta("dsTpProcesso").Value.ToString
            Me.glfPKID = pConsulta("PKID").Value

            ' The placeholder is set first and overwritten only when DtHomologacao converts to a
            ' non-empty string, so an empty column reads back as the placeholder.
            Me.glfDataHomologacao = #1/1/1900#
            If CStr(pConsulta("DtHomologacao").Value) <> String.Empty Then
                Me.glfDataHomologacao = pConsulta("DtHomologacao").Value
            End If

            ' The same placeholder rule applies to dtExpedicao.
            Me.glfDataExpedicao = #1/1/1900#
            If CStr(pConsulta("dtExpedicao").Value) <> String.Empty Then
                Me.glfDataExpedicao = pConsulta("dtExpedicao").Value
            End If

            Me.glfDescricaoObjeto = pConsulta("dsObjeto").Value.ToString
            ' The column values are converted implicitly to Boolean on assignment.
            Me.glfEhRegistroPreco = pConsulta("inRegistroPreco").Value
            Me.glfEhMaiorDescontoTabela = pConsulta("inMaiorDescontoTabela").Value

        End If
        pConsulta.Close()
        Return True
    End Function
    '-------------------------------------------------------------------------------------------------------------

#End Region

End Class
