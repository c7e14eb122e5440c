' Maps the SICOM_ULTIMA_NUMERACAO_REMESSA table, with one row per CODIGO_UNIDADE_GESTORA,
' EXERCICIO_REFERENCIA and MES_REFERENCIA, holding a numeric SEQUENCIA_REMESSA and a text
' SEQUENCIA_REMESSA_EXTERNA. The five-argument constructor stores the caller's values and then
' looks up the ID of the row that matches the three key fields. The sequence fields are therefore
' never read from the database.
Imports [AS].Comum

Public Class clsDAO_Sicom_Ultima_Numeracao_Remessa
    Inherits clsBaseDAO

    ''' <summary>
    ''' The constructor writes these glf fields directly, bypassing the property setters.
    ''' </summary>
    Private glfCodigoUnidadeGestora As Short
    <AttributeCampoLog(true,true), AttributeCampoGravaExclui(), AttributeHash()>
    Public Property CODIGO_UNIDADE_GESTORA() As Short
        Get
            Return glfCodigoUnidadeGestora
        End Get
        Set
            glfCodigoUnidadeGestora = Value
        End Set
    End Property

    Private glfExercicioReferencia As Short
    <AttributeCampoLog(true,true), AttributeCampoGravaExclui(), AttributeHash()>
    Public Property EXERCICIO_REFERENCIA() As Short
        Get
            Return glfExercicioReferencia
        End Get
        Set
            glfExercicioReferencia = Value
        End Set
    End Property

    Private glfMesReferencia As Short
    <AttributeCampoLog(true,true), AttributeCampoGravaExclui(), AttributeHash()>
    Public Property MES_REFERENCIA() As Short
        Get
            Return glfMesReferencia
        End Get
        Set
            glfMesReferencia = Value
        End Set
    End Property

    ''' <summary>
    ''' Not part of the lookup key. Two calls with the same unit, year and month but different
    ''' sequences resolve to the same row ID.
    ''' </summary>
    Private glfSequenciaRemessa As Integer
    <AttributeCampoLog(true,true), AttributeCampoGravaExclui(), AttributeHash()>
    Public Property SEQUENCIA_REMESSA() As Integer
        Get
            Return glfSequenciaRemessa
        End Get
        Set
            glfSequenciaRemessa = Value
        End Set
    End Property

    Private glfSequenciaRemessaExterna As String
    <AttributeCampoLog(true,true), AttributeCampoGravaExclui(), AttributeHash()>
    Public Property SEQUENCIA_REMESSA_EXTERNA() As String
        Get
            Return glfSequenciaRemessaExterna
        End Get
        Set
            glfSequenciaRemessaExterna = Value
        End Set
    End Property

    Public Overrides ReadOnly Property NomeTabela As String
        Get
            Return "SICOM_ULTIMA_NUMERACAO_REMESSA"
        End Get
    End Property

    ''' <summary>
    ''' Leaves every field at its default, and glfID is not looked up.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal pCodigoUnidadeGestora As Short, ByVal pExercicioReferencia As Short, ByVal pMesReferencia As Short, _
                   ByVal pSequenciaRemessa As Integer, ByVal pSequenciaRemessaExterna As String)

        glfCodigoUnidadeGestora = pCodigoUnidadeGestora
        glfExercicioReferencia = pExercicioReferencia
        glfMesReferencia = pMesReferencia
        glfSequenciaRemessa = pSequenciaRemessa
        glfSequenciaRemessaExterna = pSequenciaRemessaExterna

        Dim sql As String
        sql = MontaSqlConsulta()
        'Filtro de pesquisa
        sql &= " WHERE CODIGO_UNIDADE_GESTORA = " & glfCodigoUnidadeGestora
        sql &= "   AND EXERCICIO_REFERENCIA = " & glfExercicioReferencia
        ' All three conditions are joined with AND, so a row is found only when the unit, year and
        ' month all match.
        sql &= "   AND MES_REFERENCIA = " & glfMesReferencia

        Using Qry As New clsQuery
            Qry.Open(sql)
            ' With no matching row, glfID keeps whatever value the base class gave it.
            If Not Qry.EOF Then
                glfID = Qry.Field("ID").AsInteger
            End If
        End Using

    End Sub

End Class
