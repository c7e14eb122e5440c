' Builds SQL for data-access objects from their reflected properties, runs it, and keeps one row
' in the HASH table for each saved record. Each subclass supplies NomeTabela, and
' clsInfoStatic_BaseDAO.ObterInfoStatic provides the column lists used for consulta, insert and
' update. The protected glfID is the shared state that decides the path: zero makes Grava insert
' and then read back the identity, and nonzero makes it update. Saving then writes the hash row
' keyed on glfID. Exclui deletes the record and stamps DATA_EXCLUSAO on its hash row rather than
' deleting that row.
Imports VBLibrary.DAO
Imports VBLibrary
Imports System.Text
Imports System.Reflection


#Region "Atributos"
''' <summary>
''' Column flags for a property: Grava defaults to True, and the base ID property below sets PK with
''' Grava False.
''' </summary>
<AttributeUsage(AttributeTargets.Property)>
Public Class AttributeCampoGravaExclui
    Inherits System.Attribute
    Public Grava As Boolean = True
    Public IgnoraUpdate As Boolean
    Public PK As Boolean
End Class

''' <summary>
''' usaCampoExclui is optional and defaults to False, so AttributeCampoLog(True) sets only
''' UsaCampoGrava.
''' </summary>
<AttributeUsage(AttributeTargets.Property)>
Public Class AttributeCampoLog
    Inherits System.Attribute

    Public UsaCampoGrava As Boolean
    Public UsaCampoExclui As Boolean

    Public Sub New(usaCampoGrava As Boolean, Optional usaCampoExclui As Boolean = False)
        Me.UsaCampoGrava = usaCampoGrava
        Me.UsaCampoExclui = usaCampoExclui
    End Sub
End Class

''' <summary>
''' Has no members, so it carries information only by being present on a property.
''' </summary>
<AttributeUsage(AttributeTargets.Property)>
Public Class AttributeHash
    Inherits System.Attribute

End Class

''' <summary>
''' One HASH row per pair of source table name and record id, holding the hash with its save time,
''' deletion time and system version.
''' </summary>
Public Class clsDAO_HASH
    Inherits clsBaseDAO

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Loads the existing hash row for the pair; for "X" and 7 the filter is WHERE NOME_TABELA =
    ''' 'X' AND ID_TABELA = 7. Single quotes in the name are doubled so they stay inside the
    ''' literal.
    ''' </summary>
    Public Sub New(pNOME_TABELA As String, pID_TABELA As Integer) ' Retorna registro da HASH
        MyBase.New()
        _NOME_TABELA = pNOME_TABELA
        _ID_TABELA = pID_TABELA
        Dim pSql As String
        pSql = MontaSqlConsulta()
        pSql = pSql & " WHERE NOME_TABELA = '" & Replace(pNOME_TABELA, "'", "''") & "'"
        pSql = pSql & "   AND ID_TABELA = " & pID_TABELA

        Using pQuery As New clsQuery(pSql)
            pQuery.QueryFlags = DAODatabaseFlags.cdbQFO_NoLog

            pQuery.Open()

            ' With no matching row the fields keep their defaults and glfID stays 0, which makes
            ' Grava insert.
            If pQuery.HasRecords Then
                _DATA_GRAVACAO = pQuery("DATA_GRAVACAO").AsDate
                _DATA_EXCLUSAO = pQuery("DATA_EXCLUSAO").AsDate
                _VERSAO_RELEASE_SISTEMA = pQuery("VERSAO_RELEASE_SISTEMA").AsString
                _HASH = pQuery("HASH").AsString
                glfID = pQuery("ID").AsInteger
            End If
        End Using

    End Sub
    Private _NOME_TABELA As String
    ''' <summary>
    ''' The two identifying columns are the only ones here flagged IgnoraUpdate.
    ''' </summary>
    <AttributeCampoGravaExclui(IgnoraUpdate:=True)>
    Public Property NOME_TABELA As String
        Get
            Return _NOME_TABELA
        End Get
        Set(value As String)
            _NOME_TABELA = value
        End Set
    End Property
    Private _ID_TABELA As Integer
    <AttributeCampoGravaExclui(IgnoraUpdate:=True)>
    Public Property ID_TABELA As Integer
        Get
            Return _ID_TABELA
        End Get
        Set(value As Integer)
            _ID_TABELA = value
        End Set
    End Property
    Private _DATA_GRAVACAO As Date
    <AttributeCampoGravaExclui>
    Public Property DATA_GRAVACAO As Date
        Get
            Return _DATA_GRAVACAO
        End Get
        Set(value As Date)
            _DATA_GRAVACAO = value
        End Set
    End Property
    Private _DATA_EXCLUSAO As Date?
    <AttributeCampoGravaExclui>
    Public Property DATA_EXCLUSAO As Date?
        Get
            Return _DATA_EXCLUSAO
        End Get
        Set(value As Date?)
            _DATA_EXCLUSAO = value
        End Set
    End Property
    Private _VERSAO_RELEASE_SISTEMA As String
    <AttributeCampoGravaExclui>
    Public Property VERSAO_RELEASE_SISTEMA As String
        Get
            Return _VERSAO_RELEASE_SISTEMA
        End Get
        Set(value As String)
            _VERSAO_RELEASE_SISTEMA = value
        End Set
    End Property
    Private _REGISTRO_CONVERSAO As Boolean
    <AttributeCampoGravaExclui>
    Public Property REGISTRO_CONVERSAO As Boolean
        Get
            Return _REGISTRO_CONVERSAO
        End Get
        Set(value As Boolean)
            _REGISTRO_CONVERSAO = value
        End Set
    End Property
    Private _HASH As String
    <AttributeCampoGravaExclui>
    Public Property HASH As String
        Get
            Return _HASH
        End Get
        Set(value As String)
            _HASH = value
        End Set
    End Property
    ''' <summary>
    ''' The same table name appears as a literal in the base class's Exclui.
    ''' </summary>
    Public Overrides ReadOnly Property NomeTabela As String
        Get
            Return "HASH"
        End Get
    End Property

    ''' <summary>
    ''' glfID comes from the constructor's lookup, so a loaded row is updated and a missing one is
    ''' inserted. Unlike the base Grava, no identity is read back and no hash of this row is
    ''' written.
    ''' </summary>
    Public Sub Grava()
        Dim pSql As String
        If glfID = 0 Then
            pSql = MontaSqlInsert()
        Else
            pSql = MontaSqlUpdate()
        End If
        clsSQL.Executa(pSql, VBLibrary.DAO.DAODatabaseFlags.cdbQFO_NoLog)
    End Sub
End Class


#End Region

<Serializable()>
Public MustInherit Class clsBaseDAO

    ' Controlar se existe conteudo nos atributos
    Protected glfID As Integer = 0

    Public MustOverride ReadOnly Property NomeTabela As String

    ''' <summary>
    ''' For pID 42 this appends " WHERE ID = 42" to the consulta select. If no row matches, the
    ''' properties are left unchanged.
    ''' </summary>
    Public Sub InicializaPorID(pID As Integer)
        InicializaObjetoFromSql(String.Format(" WHERE ID = {0}", pID))
    End Sub

    <AttributeCampoGravaExclui(PK:=True, Grava:=False), AttributeCampoLog(True, True)>
    Public Overridable Property ID() As Integer
        Get
            Return glfID
        End Get
        Set(ByVal value As Integer)
            glfID = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the hash SQL without running it. A conversion always produces an insert; otherwise a
    ''' record with glfID &gt; 0 gets an update. The constructor first loads any existing row, and
    ''' the fields are then overwritten.
    ''' </summary>
    Public Function RetornaHash(pInConversao As Boolean) As String
        Dim pHashDAO As New clsDAO_HASH(NomeTabela, glfID)
        pHashDAO.ID_TABELA = glfID
        pHashDAO.NOME_TABELA = NomeTabela
        pHashDAO.REGISTRO_CONVERSAO = pInConversao
        MontaHashDados(pHashDAO, pInConversao)
        Dim pSql As String
        If glfID > 0 And Not pInConversao Then
            pSql = pHashDAO.MontaSqlUpdate()
        Else
            pSql = pHashDAO.MontaSqlInsert()
        End If
        Return pSql
    End Function

    ''' <summary>
    ''' HASH is assigned last, after the version, date and conversion flag, because pHashDAO itself
    ''' is passed to clsHash.Cria.
    ''' </summary>
    Public Sub MontaHashDados(pHashDAO As clsDAO_HASH, pInConversao As Boolean)
        With pHashDAO
            .VERSAO_RELEASE_SISTEMA = clsVersaoSistema.Completa.ToString()
            .DATA_GRAVACAO = Now
            .REGISTRO_CONVERSAO = pInConversao
            .HASH = clsHash.Cria(Me, pHashDAO, pInConversao)
        End With
    End Sub

    ''' <summary>
    ''' Nothing is written unless clsHash.PossuiCamposHash reports hash fields on this object.
    ''' </summary>
    Public Sub GravaHash(Optional pInConversao As Boolean = False)
        If clsHash.PossuiCamposHash(Me) Then
            Dim pHashDAO = New clsDAO_HASH(NomeTabela, glfID)
            MontaHashDados(pHashDAO, pInConversao)
            pHashDAO.Grava()
        End If
    End Sub

    ''' <summary>
    ''' Inserts or updates depending on glfID. After an insert, glfID must be taken from
    ''' GetLastIdentity before GravaHash runs, because the hash row is keyed on glfID and would
    ''' otherwise be stored with ID_TABELA 0.
    ''' </summary>
    Public Sub Grava(Optional pMenu As Object = Nothing, Optional pInConversao As Boolean = False, Optional pInfoComplementarLog As String = "")

        If glfID > 0 Then
            clsSQL.Executa(MontaSqlUpdate(), DAODatabaseFlags.cdbQFO_NoLog)
        Else
            clsSQL.Executa(MontaSqlInsert(), DAODatabaseFlags.cdbQFO_NoLog)
            glfID = clsSQL.GetLastIdentity
        End If

        GravaHash(pInConversao)

    End Sub

    ''' <summary>
    ''' Deletes by key and keeps the hash row, only setting its DATA_EXCLUSAO to now; glfID must
    ''' already identify the record.
    ''' </summary>
    Public Sub Exclui(Optional pMenu As Object = Nothing, Optional pInfoComplementarLog As String = "")

        clsSQL.Executa(MontaSqlDelete, DAODatabaseFlags.cdbQFO_NoLog)

        clsSQL.Executa(String.Format("UPDATE HASH SET DATA_EXCLUSAO = {0} WHERE NOME_TABELA = '{1}' AND ID_TABELA = {2}",
                                     clsSQL.DataHoraToSQL(Now),
                                     Replace(NomeTabela, "'", "''"),
                                     glfID),
                       DAODatabaseFlags.cdbQFO_NoLog)
    End Sub

    ''' <summary>
    ''' Loads the row first so the key and the other properties are populated before the delete and
    ''' the hash update run.
    ''' </summary>
    Public Shared Sub Exclui(obj As clsBaseDAO, id As Integer)
        obj.InicializaPorID(id)
        obj.Exclui()
    End Sub

    ''' <summary>
    ''' Turns one property value into a SQL literal. Nothing becomes NULL, except for a String
    ''' without GravaValorNulo, which goes on to StringToSQL. A Date? holding a value matches the
    ''' Date case, and other types use ToString, so an Integer 15 yields 15.
    ''' </summary>
    Private Function BuscaValorPorTipoDeDado(pProp As PropertyInfo) As String
        Dim pValue As String
        Dim pTypeDoCampo As Type = pProp.PropertyType
        Dim pValorDoCampo As Object = pProp.GetValue(Me, Nothing)
        Dim pGravaComoNulo As Boolean = False

        If pTypeDoCampo = GetType(String) Then
            Dim attr As AttributeCampoString = pProp.GetCustomAttribute(Of AttributeCampoString)()
            pGravaComoNulo = attr IsNot Nothing AndAlso attr.GravaValorNulo
        End If

        If pValorDoCampo Is Nothing Then
            If pTypeDoCampo <> GetType(String) OrElse pGravaComoNulo Then
                'String pode receber vazio, mas não nulo
                pValue = "NULL"
                Return pValue
            End If
        End If

        Select Case pTypeDoCampo
            Case GetType(String)
                pValue = clsSQL.StringToSQL(CType(pValorDoCampo, String))

            Case GetType(Date), GetType(Date?)
                pValue = clsSQL.DataHoraToSQL(CType(pValorDoCampo, Date))

            Case GetType(Boolean), GetType(Boolean?)
                pValue = clsSQL.BooleanToSQL(CType(pValorDoCampo, Boolean))

            Case GetType(Decimal), GetType(Decimal?)
                pValue = clsSQL.ValorToSQL(CType(pValorDoCampo, Decimal))
            Case GetType(Double), GetType(Double?)
                pValue = clsSQL.ValorToSQL(CType(pValorDoCampo, Double))
            Case Else
                pValue = pValorDoCampo.ToString()
        End Select

        Return pValue

    End Function

    ''' <summary>
    ''' Uses the same column order as MontaSqlInsert; with columns A and B it returns "A,B" or the
    ''' matching literals, such as "'x',1".
    ''' </summary>
    Public Function RetornaNomesValoresCampos(pNomesCampos As Boolean) As String
        Dim pInfoStatic = clsInfoStatic_BaseDAO.ObterInfoStatic(Me)

        Dim psb As New StringBuilder
        ' pPrimeiro starts False and becomes True after the first item, so a comma goes before
        ' every item except the first.
        Dim pPrimeiro = False
        For Each pInfoCampo In pInfoStatic.LstCampos_Insert

            If pPrimeiro Then
                psb.Append(",")
            Else
                pPrimeiro = True
            End If

            If pNomesCampos Then
                psb.Append(pInfoCampo.Nome)
            Else
                psb.Append(BuscaValorPorTipoDeDado(pInfoCampo.PI))
            End If
        Next

        Return psb.ToString
    End Function

    ''' <summary>
    ''' Filters on the object's current value of that column; CODIGO holding 5 gives WHERE CODIGO =
    ''' 5. pcampo must name a consulta column, or Find returns Nothing and the next line throws.
    ''' </summary>
    Protected Sub InicializaObjetoPorCampoEspecifico(pcampo As String)
        Dim pCampoSQL As clsInfoStatic_BaseDAO.clsCampo = clsInfoStatic_BaseDAO.ObterInfoStatic(Me).LstCampos_Consulta.Find(Function(x) x.Nome = pcampo)

        InicializaObjetoFromSql(String.Format("WHERE {0} = {1}", pCampoSQL.Nome, BuscaValorPorTipoDeDado(pCampoSQL.PI)))
    End Sub

    ''' <summary>
    ''' Only the first row is read; Finally closes the recordset even if SetValorProperty throws.
    ''' </summary>
    Protected Sub InicializaObjetoFromSql(pWhere As String)

        Dim pInfoStatic = clsInfoStatic_BaseDAO.ObterInfoStatic(Me)

        Dim pRs As DAORecordset
        clsSQL.Consulta(MontaSqlConsulta() & pWhere, pRs, DAODatabaseFlags.cdbQFO_NoLog)

        Try
            If Not pRs.EOF Then
                For Each pInfoCampo In pInfoStatic.LstCampos_Consulta
                    clsBaseDAOServices.SetValorProperty(pRs, Me, pInfoCampo.PI)
                Next
            End If
        Finally
            pRs.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Columns are prefixed with the alias when one is given, otherwise with the table name. With
    ''' alias u and columns ID and NOME this gives "select u.ID,u.NOME from T u " followed by
    ''' pWhere.
    ''' </summary>
    Public Function MontaSqlConsulta(Optional pAliasTabela As String = "", Optional pWhere As String = "") As String
        Dim pInfoStatic = clsInfoStatic_BaseDAO.ObterInfoStatic(Me)
        Dim pAlias As String = If(pAliasTabela <> String.Empty, pAliasTabela, pInfoStatic.NomeTabela)

        Dim psb As New StringBuilder
        Dim pPrimeiro As Boolean = False
        For Each pInfoCampo In pInfoStatic.LstCampos_Consulta
            If pPrimeiro Then
                psb.Append(",")
            Else
                pPrimeiro = True
            End If

            psb.Append(pAlias & "." & pInfoCampo.Nome)
        Next

        Return String.Format("select {0} from {1} {2} {3}",
                             psb.ToString,
                             pInfoStatic.NomeTabela,
                             pAliasTabela,
                             pWhere)
    End Function

    ''' <summary>
    ''' The values are appended in parentheses after SQLGrava_Prefix, in the order of
    ''' LstCampos_Insert.
    ''' </summary>
    Protected Function MontaSqlInsert() As String
        Dim pInfoStatic = clsInfoStatic_BaseDAO.ObterInfoStatic(Me)

        Dim psb As New StringBuilder
        Dim pPrimeiro = False
        For Each pInfoCampo In pInfoStatic.LstCampos_Insert

            If pPrimeiro Then
                psb.Append(",")
            Else
                pPrimeiro = True
            End If

            psb.Append(BuscaValorPorTipoDeDado(pInfoCampo.PI))
        Next

        Return pInfoStatic.SQLGrava_Prefix &
                    String.Format("({0})",
                                  psb.ToString)
    End Function

    ''' <summary>
    ''' Produces, for example, "UPDATE T set NOME = 'x' where ID = 3", with the key name and value
    ''' taken from the static info.
    ''' </summary>
    Protected Function MontaSqlUpdate() As String
        Dim pInfoStatic = clsInfoStatic_BaseDAO.ObterInfoStatic(Me)

        Dim psb As New StringBuilder
        Dim pPrimeiro = False
        For Each pInfoCampo In pInfoStatic.LstCampos_Update

            If pPrimeiro Then
                psb.Append(",")
            Else
                pPrimeiro = True
            End If

            psb.Append(pInfoCampo.Nome & " = " & BuscaValorPorTipoDeDado(pInfoCampo.PI))
        Next

        Return String.Format("UPDATE {0} set {1} where {2} = {3}",
                                pInfoStatic.NomeTabela,
                                psb.ToString,
                                pInfoStatic.GetNomeCampoID,
                                pInfoStatic.GetValorCampoID(Me))
    End Function

    ''' <summary>
    ''' Uses the same key column and value as MontaSqlUpdate.
    ''' </summary>
    Private Function MontaSqlDelete() As String
        Dim pInfoStatic = clsInfoStatic_BaseDAO.ObterInfoStatic(Me)

        Return String.Format("delete from {0} where {1} = {2}",
                                pInfoStatic.NomeTabela,
                                pInfoStatic.GetNomeCampoID,
                                pInfoStatic.GetValorCampoID(Me))


    End Function

End Class
