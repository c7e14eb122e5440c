' Holds one row of table PROCESSOLICITATORIO_TCE_MG, the state-audit data attached to a bidding
' process, on top of clsBaseDAO. An object comes from one of three constructors: an empty one, a
' full one that copies every value as given, or a lookup by bidding-process ID that fills fields
' from the first matching row. Property setters enforce ranges: the four yes/no option fields
' accept only 1 or 2, the month 1 to 12, and the generation type only an enuTiposGeracaoSICOM
' member. The constructors write the fields directly, so none of these checks run there.
Imports [AS].Comum
Imports SULibrary

Public Class clsDAO_PROCESSOLICITATORIO_TCE_MG
    Inherits clsBaseDAO

    Private glfID_PROCESSOLICITATORIO As Int32 = 0
    Private glfID_ORIGEM_RECURSO_TCE As Int32?
    Private glfDESCRICAO_ORIGEM_RECURSO_TCE As String = String.Empty
    Private glfLINK_PUBLICACAO_PROCESSO_TCE As String = String.Empty
    ''' <summary>
    ''' The four option fields start at 0, meaning no choice yet. Their setters reject 0, so 0 can
    ''' only arrive through a constructor.
    ''' </summary>
    Private glfID_CRITERIO_DESEMPATE As Short = 0
    Private glfID_DESTINACAO_EXCLUSIVA As Short = 0
    Private glfID_SUB_CONTRATACAO As Short = 0
    Private glfID_LIMITE_CONTRATACAO As Short = 0
    Private glfANO_GERACAO As Short = 0
    Private glfMES_GERACAO As Short = 0
    ''' <summary>
    ''' No initializer, so this starts at 0, which is not an enuTiposGeracaoSICOM member;
    ''' clsProcessoLicitatorioTceMg turns a loaded 0 into CadastroInicialModuloAM.
    ''' </summary>
    Private glfTIPO_GERACAO As Short
    Private glfGERAR_MODULO_EDITAL As Boolean

    <AttributeCampoGravaExclui(), AttributeHash()> _
    Public Property ID_PROCESSOLICITATORIO As Int32
        Get
            Return glfID_PROCESSOLICITATORIO
        End Get
        Set(value As Int32)
            glfID_PROCESSOLICITATORIO = value
        End Set
    End Property

    <AttributeCampoGravaExclui(), AttributeHash()> _
    Public Property ID_ORIGEM_RECURSO_TCE As Int32?
        Get
            Return glfID_ORIGEM_RECURSO_TCE
        End Get
        Set(value As Int32?)
            glfID_ORIGEM_RECURSO_TCE = value
        End Set
    End Property

    <AttributeCampoGravaExclui(), AttributeHash()> _
    Public Property DESCRICAO_ORIGEM_RECURSO_TCE As String
        Get
            Return glfDESCRICAO_ORIGEM_RECURSO_TCE
        End Get
        Set(value As String)
            glfDESCRICAO_ORIGEM_RECURSO_TCE = value
        End Set
    End Property

    <AttributeCampoGravaExclui(), AttributeHash()> _
    Public Property LINK_PUBLICACAO_PROCESSO_TCE As String
        Get
            Return glfLINK_PUBLICACAO_PROCESSO_TCE
        End Get
        Set(value As String)
            glfLINK_PUBLICACAO_PROCESSO_TCE = value
        End Set
    End Property

    <AttributeCampoGravaExclui(), AttributeHash()> _
    Public Property ID_CRITERIO_DESEMPATE As Short
        Get
            Return glfID_CRITERIO_DESEMPATE
        End Get
        Set(value As Short)
            ' Only SIM (1) and NAO (2) pass; 0 or 3 throws, and the field keeps its old value.
            If (Not ValidaOpcoesLC123_2006(value)) Then
                Throw New Exception("Valor inválido para o campo ID_CRITERIO_DESEMPATE.")
            End If
            glfID_CRITERIO_DESEMPATE = value
        End Set
    End Property

    <AttributeCampoGravaExclui(), AttributeHash()> _
    Public Property ID_DESTINACAO_EXCLUSIVA As Short
        Get
            Return glfID_DESTINACAO_EXCLUSIVA
        End Get
        Set(value As Short)
            If (Not ValidaOpcoesLC123_2006(value)) Then
                Throw New Exception("Valor inválido para o campo ID_DESTINACAO_EXCLUSIVA.")
            End If
            glfID_DESTINACAO_EXCLUSIVA = value
        End Set
    End Property

    <AttributeCampoGravaExclui(), AttributeHash()> _
    Public Property ID_SUB_CONTRATACAO As Short
        Get
            Return glfID_SUB_CONTRATACAO
        End Get
        Set(value As Short)
            If (Not ValidaOpcoesLC123_2006(value)) Then
                Throw New Exception("Valor inválido para o campo ID_SUB_CONTRATACAO.")
            End If
            glfID_SUB_CONTRATACAO = value
        End Set
    End Property

    <AttributeCampoGravaExclui(), AttributeHash()> _
    Public Property ID_LIMITE_CONTRATACAO As Short
        Get
            Return glfID_LIMITE_CONTRATACAO
        End Get
        Set(value As Short)
            If (Not ValidaOpcoesLC123_2006(value)) Then
                Throw New Exception("Valor inválido para o campo ID_LIMITE_CONTRATACAO.")
            End If
            glfID_LIMITE_CONTRATACAO = value
        End Set
    End Property

    <AttributeCampoGravaExclui(), AttributeHash()> _
    Public Property ANO_GERACAO As Short
        Get
            Return glfANO_GERACAO
        End Get
        Set(value As Short)
            glfANO_GERACAO = value
        End Set
    End Property

    <AttributeCampoGravaExclui(), AttributeHash()> _
    Public Property MES_GERACAO As Short
        Get
            Return glfMES_GERACAO
        End Get
        Set(value As Short)
            ' Both comparisons are evaluated; 0 or 13 throws, while 1 through 12 are stored.
            If value < 1 Or value > 12 Then
                Throw New Exception("Valor inválido para o campo MES_GERACAO.")
            End If
            glfMES_GERACAO = value
        End Set
    End Property

    <AttributeCampoGravaExclui(), AttributeHash()> _
    Public Property TIPO_GERACAO As Short
        Get
            Return glfTIPO_GERACAO
        End Get
        Set(value As Short)
            ' Enum.IsDefined needs a value of the enum's underlying type, and Short matches
            ' enuTiposGeracaoSICOM, so 1 or 2 is accepted and 3 throws.
            If (Not [Enum].IsDefined(GetType(enuTiposGeracaoSICOM), value)) Then
                Throw New Exception("Valor inválido para o campo TIPO_GERACAO.")
            End If
            glfTIPO_GERACAO = value
        End Set
    End Property

    <AttributeCampoGravaExclui(), AttributeHash()> _
    Public Property GERAR_MODULO_EDITAL As Boolean
        Get
            Return glfGERAR_MODULO_EDITAL
        End Get
        Set(value As Boolean)
            glfGERAR_MODULO_EDITAL = value
        End Set
    End Property

    ''' <summary>
    ''' Table name that this override supplies to clsBaseDAO.
    ''' </summary>
    Public Overrides ReadOnly Property NomeTabela As String
        Get
            Return "PROCESSOLICITATORIO_TCE_MG"
        End Get
    End Property

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Assigns fields directly rather than through the properties, so out-of-range values such as 0
    ''' options or month 0 are kept without error.
    ''' </summary>
    Public Sub New(ByVal pID As Int32,
                   ByVal pID_PROCESSOLICITATORIO As Int32,
                   ByVal pID_ORIGEM_RECURSO_TCE As Int32?,
                   ByVal pDESCRICAO_ORIGEM_RECURSO_TCE As String,
                   ByVal pLINK_PUBLICACAO_PROCESSO_TCE As String,
                   ByVal pID_CRITERIO_DESEMPATE As Short,
                   ByVal pID_DESTINACAO_EXCLUSIVA As Short,
                   ByVal pID_SUB_CONTRATACAO As Short,
                   ByVal pID_LIMITE_CONTRATACAO As Short,
                   ByVal pTIPO_GERACAO As Short,
                   ByVal pANO_GERACAO As Short,
                   ByVal pMES_GERACAO As Short,
                   ByVal pGERAR_MODULO_EDITAL As Boolean)
        MyBase.New()
        glfID = pID
        glfID_PROCESSOLICITATORIO = pID_PROCESSOLICITATORIO
        ' An origin of Nothing or 0 is stored as Nothing; for example, 0 gives Nothing and 5 stays
        ' 5. clsProcessoLicitatorioTceMg.Grava passes 0 when no origin is chosen, so that case is
        ' saved as an empty origin.
        glfID_ORIGEM_RECURSO_TCE = If(pID_ORIGEM_RECURSO_TCE Is Nothing, Nothing, If(pID_ORIGEM_RECURSO_TCE = 0, Nothing, pID_ORIGEM_RECURSO_TCE))
        glfDESCRICAO_ORIGEM_RECURSO_TCE = pDESCRICAO_ORIGEM_RECURSO_TCE
        glfLINK_PUBLICACAO_PROCESSO_TCE = pLINK_PUBLICACAO_PROCESSO_TCE
        glfID_CRITERIO_DESEMPATE = pID_CRITERIO_DESEMPATE
        glfID_DESTINACAO_EXCLUSIVA = pID_DESTINACAO_EXCLUSIVA
        glfID_SUB_CONTRATACAO = pID_SUB_CONTRATACAO
        glfID_LIMITE_CONTRATACAO = pID_LIMITE_CONTRATACAO
        glfTIPO_GERACAO = pTIPO_GERACAO
        glfANO_GERACAO = pANO_GERACAO
        glfMES_GERACAO = pMES_GERACAO
        glfGERAR_MODULO_EDITAL = pGERAR_MODULO_EDITAL
    End Sub

    Public Sub New(ByVal pID_PROCESSOLICITATORIO As Int32)
        MyBase.New()
        ' The SELECT comes from the base class's MontaSqlConsulta. The ID is an Int32 concatenated
        ' as digits into the WHERE clause.
        Dim sSQL As String = MyBase.MontaSqlConsulta("", "") &
            " WHERE ID_PROCESSOLICITATORIO = " & pID_PROCESSOLICITATORIO

        Using rs As clsQuery = New clsQuery("", Nothing)
            rs.Open(sSQL, -1)
            ' With no matching row, every field keeps its default, including
            ' glfID_PROCESSOLICITATORIO at 0. Only the first row is read.
            If Not rs.EOF Then
                glfID_PROCESSOLICITATORIO = pID_PROCESSOLICITATORIO
                glfID = rs.Field("ID").AsInteger()
                ' Unlike the full constructor, this does not map 0 to Nothing;
                ' clsProcessoLicitatorioTceMg treats 0 and Nothing alike as no origin.
                glfID_ORIGEM_RECURSO_TCE = rs.Field("ID_ORIGEM_RECURSO_TCE").AsInteger()
                glfDESCRICAO_ORIGEM_RECURSO_TCE = rs.Field("DESCRICAO_ORIGEM_RECURSO_TCE").AsString()
                glfLINK_PUBLICACAO_PROCESSO_TCE = rs.Field("LINK_PUBLICACAO_PROCESSO_TCE").AsString()
                glfID_CRITERIO_DESEMPATE = rs.Field("ID_CRITERIO_DESEMPATE").AsShort()
                glfID_DESTINACAO_EXCLUSIVA = rs.Field("ID_DESTINACAO_EXCLUSIVA").AsShort()
                glfID_SUB_CONTRATACAO = rs.Field("ID_SUB_CONTRATACAO").AsShort()
                glfID_LIMITE_CONTRATACAO = rs.Field("ID_LIMITE_CONTRATACAO").AsShort()
                glfTIPO_GERACAO = rs.Field("TIPO_GERACAO").AsShort()
                glfANO_GERACAO = rs.Field("ANO_GERACAO").AsShort()
                glfMES_GERACAO = rs.Field("MES_GERACAO").AsShort()
                glfGERAR_MODULO_EDITAL = rs.Field("GERAR_MODULO_EDITAL").AsBoolean()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Shared check for the four option setters, with the accepted values taken from
    ''' enuOpcoesLC123_2006.
    ''' </summary>
    Private Function ValidaOpcoesLC123_2006(ByVal value As Short) As Boolean
        Return value = enuOpcoesLC123_2006.SIM OrElse value = enuOpcoesLC123_2006.NAO
    End Function

    ''' <summary>
    ''' Backed by Short so members compare directly with the Short option fields.
    ''' </summary>
    Public Enum enuOpcoesLC123_2006 As Short
        SIM = 1
        NAO = 2
    End Enum

    ''' <summary>
    ''' Accepted values for TIPO_GERACAO; the setter tests membership against this enum.
    ''' </summary>
    Public Enum enuTiposGeracaoSICOM As Short
        CadastroInicialModuloAM = 1
        RetificacaoModuloAM = 2
    End Enum
End Class
