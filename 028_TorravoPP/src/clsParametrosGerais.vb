' Groups small classes that read configuration and lookup rows from the database and write a few
' back. clsParametrosGerais queries the general parameters on every property access; this includes
' year-dependent masks chosen from keys that end in a four-digit year, and it stores the
' TransfUGEmAndamento flag through the parameter store. clsParametrosUGPlaca, clsTipoBaixa and
' clsTipoIngresso each load one row by code through Inicializa, which returns True whenever the
' query runs, even if no row matches. clsSequenciaOperacao appends a row to SEQUENCIAOPERACAO
' under the next free sequence number.
Imports [AS].Comum
Imports VBLibrary
Imports SULibrary

Public Class clsParametrosGerais
    Private glfMascaraClassificacao As String = ""

    ''' <summary>
    ''' The flag lives in the parameter store, not in a field. Each get reads key
    ''' TransfUGEmAndamento, passing "0" with it, and converts the string to Boolean. Each set
    ''' writes CShort(value), which is -1 for True and 0 for False, so "-1" reads back as True and
    ''' "0" as False.
    ''' </summary>
    Public Property TransfUGEmAndamento() As Boolean
        Get
            TransfUGEmAndamento = funLeParametroEx("TransfUGEmAndamento", "0", glbDatabase, glbDatabase, glbPlataforma)
        End Get
        Set(ByVal value As Boolean)
            Call funGravaParametro("TransfUGEmAndamento", CShort(value))
        End Set
    End Property

    ''' <summary>
    ''' Because this is the default indexed property, an instance can be indexed directly by year:
    ''' obj(2020) returns the classification mask in effect for 2020, and the query runs again on
    ''' every access.
    ''' </summary>
    Default Public ReadOnly Property MascaraClassificacao(ByVal pAnoReferencia As Short) As String
        Get
            Return ConsultaMascaraClassificacao(pAnoReferencia)
        End Get
    End Property

    Public ReadOnly Property MascaraContaContabil(ByVal pAnoReferencia As Short) As String
        Get
            Return ConsultaMascaraContaContabil(pAnoReferencia)
        End Get
    End Property

    Private Function ConsultaMascaraClassificacao(ByVal pAnoReferencia As Short) As String
        ConsultaMascaraClassificacao = Nothing
        ' Year 0 returns Nothing without touching the database.
        If pAnoReferencia = 0 Then
            Exit Function
        End If

        ' Picks the latest key made of MascaraClassificacao plus a four-digit year that is not
        ' after the requested year. With keys MascaraClassificacao2015 and
        ' MascaraClassificacao2020, year 2018 matches only the 2015 key, while year 2021 matches
        ' both and returns the 2020 value. Sorting dsChave descending as text puts the higher year
        ' first because the prefix is shared and the years all have four digits. Keys whose last
        ' four characters are not numeric are excluded by ISNUMERIC.
        ConsultaMascaraClassificacao = supValorSQL("SELECT TOP 1 dsValor FROM PARAMETROSGERAIS " & vbCrLf &
                                                            " WHERE dsChave LIKE 'MascaraClassificacao%'" & vbCrLf &
                                                            "   AND ISNUMERIC(RIGHT ( dsChave , 4 )) = 1" & vbCrLf &
                                                            "   AND CAST(RIGHT(dsChave,4) AS INT) <= " & pAnoReferencia & vbCrLf &
                                                            " ORDER BY dsChave DESC", enuPlataforma.Access, glbDataBaseODBC, "dsValor", "")
    End Function

    Public ReadOnly Property MascaraLocalizacao() As String
        Get
            Return ConsultaMascaraLocalizacao()
        End Get
    End Property

    Private Function ConsultaMascaraLocalizacao() As String
        ' Uses one fixed key with no year suffix, so the localization mask is the same for every
        ' year.
        ConsultaMascaraLocalizacao = supValorSQL("SELECT DsValor from ParametrosGerais " & vbCrLf &
                                                 "  WHERE DsChave = 'MascaraLocalizacao'", enuPlataforma.Access, glbDataBaseODBC, "DsValor", "")
    End Function


    ''' <summary>
    ''' Applies the same year rule as ConsultaMascaraClassificacao to keys that start with
    ''' MascaraContaContabil; year 0 returns Nothing.
    ''' </summary>
    Private Function ConsultaMascaraContaContabil(ByVal pAnoReferencia As Short) As String
        ConsultaMascaraContaContabil = Nothing
        If pAnoReferencia = 0 Then
            Exit Function
        End If

        ConsultaMascaraContaContabil = supValorSQL("SELECT TOP 1 dsValor FROM PARAMETROSGERAIS " & vbCrLf &
                                                            " WHERE dsChave LIKE 'MascaraContaContabil%'" & vbCrLf &
                                                            "   AND ISNUMERIC(RIGHT ( dsChave , 4 )) = 1" & vbCrLf &
                                                            "   AND CAST(RIGHT(dsChave,4) AS INT) <= " & pAnoReferencia & vbCrLf &
                                                            " ORDER BY dsChave DESC", enuPlataforma.Access, glbDataBaseODBC, "dsValor", "")
    End Function

End Class

Class clsParametrosUGPlaca
    ''' <summary>
    ''' Stays -1 when Inicializa loads no row.
    ''' </summary>
    Private glfCdUnidadeGestora As Short = -1
    Private glfIdSequenciaPropria As String = ""
    Private glfNrProximaPlaca As String = ""

    Public Property CdUnidadeGestora() As Short
        Get
            CdUnidadeGestora = glfCdUnidadeGestora
        End Get
        Set(ByVal Value As Short)
            glfCdUnidadeGestora = Value
        End Set
    End Property

    Public Property IdSequenciaPropria() As String
        Get
            IdSequenciaPropria = glfIdSequenciaPropria
        End Get
        Set(ByVal Value As String)
            glfIdSequenciaPropria = Value
        End Set
    End Property

    Public Property NrProximaPlaca() As Boolean
        Get
            Return glfNrProximaPlaca
        End Get
        Set(ByVal value As Boolean)
            glfNrProximaPlaca = value
        End Set
    End Property


    ''' <summary>
    ''' Returns True whenever the query runs, even when no row has that unit code, and the fields
    ''' then keep their defaults. It returns False only when supConsultaSQL fails.
    ''' </summary>
    Public Function Inicializa(ByVal pCdUnidadeGestora As Short) As Boolean
        Dim vlSQL As String = "Select CdUnidadeGestora, IdSequenciaPropria, NrProximaPlaca from ParametrosUGPlaca Where CdUnidadeGestora = " & pCdUnidadeGestora

        Inicializa = False

        Dim vlRs As DAORecordset = Nothing
        If supConsultaSQL(vlSQL, enuPlataforma.Access, glbDataBaseODBC, vlRs) Then
            If vlRs.EOF = False Then

                glfCdUnidadeGestora = vlRs("CdUnidadeGestora").Value
                glfIdSequenciaPropria = vlRs("IdSequenciaPropria").Value

                ' A null NrProximaPlaca column is stored as an empty string.
                If IsNull(vlRs("NrProximaPlaca").Value) Then
                    glfNrProximaPlaca = ""
                Else
                    glfNrProximaPlaca = vlRs("NrProximaPlaca").Value
                End If

            End If
            ' The recordset is closed on both the found and the not-found paths.
            vlRs.Close()
            Inicializa = True
        End If

    End Function

End Class

Class clsSequenciaOperacao
    Private glfSqOperacao As Integer
    Private glfCdItem As Integer
    Private glfCdTpOperacao As Enum_TipoOperacao
    Private glfChMovimento As Integer

    Public Property SqOperacao() As Integer
        Get
            SqOperacao = glfSqOperacao
        End Get
        Set(ByVal Value As Integer)
            glfSqOperacao = Value
        End Set
    End Property
    Public Property CdItem() As Integer
        Get
            CdItem = glfCdItem
        End Get
        Set(ByVal Value As Integer)
            glfCdItem = Value
        End Set
    End Property
    Public Property CdTpOperacao() As Enum_TipoOperacao
        Get
            CdTpOperacao = glfCdTpOperacao
        End Get
        Set(ByVal Value As Enum_TipoOperacao)
            glfCdTpOperacao = Value
        End Set
    End Property
    Public Property ChMovimento() As Integer
        Get
            ChMovimento = glfChMovimento
        End Get
        Set(ByVal Value As Integer)
            glfChMovimento = Value
        End Set
    End Property

    Public Function Grava() As Boolean

        ' The next sequence number is the table maximum plus one, and an empty table gives 1
        ' because the null MAX is replaced by 0; for example, a maximum of 41 gives 42. Any value
        ' set through SqOperacao before calling Grava is overwritten here.
        glfSqOperacao = supValorSQL("SELECT iif(MAX(SqOperacao)is null,0,MAX(SqOperacao)) +1 AS TopSequencia FROM SequenciaOperacao", enuPlataforma.Access, glbDataBaseODBC, "TopSequencia", 0)

        ' CdTpOperacao is concatenated as its numeric enum value, and Grava returns whatever
        ' supExecutaSQL reports for the INSERT.
        Grava = supExecutaSQL(" INSERT INTO SEQUENCIAOPERACAO(" &
                              " SqOperacao," &
                              " CdItem," &
                              " CdTpOperacao," &
                              " ChMovimento)" &
                              " VALUES (" &
                              glfSqOperacao & "," &
                              glfCdItem & "," &
                              glfCdTpOperacao & "," &
                              glfChMovimento & ")", enuPlataforma.Access, Nothing)
    End Function

End Class

Public Class clsTipoBaixa
    Private glfCdTpBaixa As Short
    Private glfDsTpBaixa As String = ""
    Private glfInPR As Boolean
    Private glfID_MOTIVO_BAIXA_TCE As Short

    Public Property CdTpBaixa() As Short
        Get
            CdTpBaixa = glfCdTpBaixa
        End Get
        Set(ByVal Value As Short)
            glfCdTpBaixa = Value
        End Set
    End Property
    Public Property DsTpBaixa() As String
        Get
            DsTpBaixa = glfDsTpBaixa
        End Get
        Set(ByVal Value As String)
            glfDsTpBaixa = Value
        End Set
    End Property
    Public Property InPR() As Boolean
        Get
            Return glfInPR
        End Get
        Set(ByVal value As Boolean)
            glfInPR = value
        End Set
    End Property
    Public Property ID_MOTIVO_BAIXA_TCE() As Short
        Get
            Return glfID_MOTIVO_BAIXA_TCE
        End Get
        Set(ByVal value As Short)
            glfID_MOTIVO_BAIXA_TCE = value
        End Set
    End Property

    ''' <summary>
    ''' The Enum_TipoBaixa argument is concatenated as its number. True means the query ran, and the
    ''' fields stay unchanged when no row has that code.
    ''' </summary>
    Public Function Inicializa(ByVal pCdTpBaixa As Enum_TipoBaixa) As Boolean
        Dim vlSQL As String = "SELECT CdTpBaixa, DsTpBaixa, InPR, ID_MOTIVO_BAIXA_TCE FROM TIPOBAIXA WHERE CdTpBaixa = " & pCdTpBaixa

        Inicializa = False

        Dim vlRs As DAORecordset = Nothing
        If supConsultaSQL(vlSQL, enuPlataforma.Access, glbDataBaseODBC, vlRs) Then
            If vlRs.EOF = False Then
                glfCdTpBaixa = vlRs("CdTpBaixa").Value
                glfDsTpBaixa = vlRs("DsTpBaixa").Value
                glfInPR = vlRs("InPR").Value
                glfID_MOTIVO_BAIXA_TCE = vlRs("ID_MOTIVO_BAIXA_TCE").Value
            End If
            vlRs.Close()
            Inicializa = True
        End If
    End Function

End Class

Public Class clsTipoIngresso
    Private glfCdTpIngresso As Enum_TipoIngresso
    Private glfDsTpIngresso As String = ""

    ''' <summary>
    ''' Exposes the Enum_TipoIngresso field as Short, converting between the two on get and on set.
    ''' </summary>
    Public Property CdTpIngresso() As Short
        Get
            Return glfCdTpIngresso
        End Get
        Set(ByVal value As Short)
            glfCdTpIngresso = value
        End Set
    End Property
    Public Property DsTpIngresso() As String
        Get
            DsTpIngresso = glfDsTpIngresso
        End Get
        Set(ByVal Value As String)
            glfDsTpIngresso = Value
        End Set
    End Property


    ''' <summary>
    ''' Follows the same contract as clsTipoBaixa.Inicializa: it returns True when the query ran,
    ''' leaves the fields untouched when no row has the code, and closes the recordset only after a
    ''' successful query.
    ''' </summary>
    Public Function Inicializa(ByVal pCdTpIngresso As Enum_TipoIngresso) As Boolean

        Dim vlSQL As String = "SELECT cdTpIngresso, dsTpIngresso FROM TIPOINGRESSO WHERE cdTpIngresso = " & pCdTpIngresso

        Inicializa = False

        Dim vlRs As DAORecordset = Nothing
        If supConsultaSQL(vlSQL, enuPlataforma.Access, glbDataBaseODBC, vlRs) Then
            If vlRs.EOF = False Then
                glfCdTpIngresso = CShort(vlRs("cdTpIngresso").Value)
                glfDsTpIngresso = vlRs("DsTpIngresso").Value
            End If
            vlRs.Close()
            Inicializa = True
        End If
    End Function

End Class
