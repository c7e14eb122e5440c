' Maps INSCON_ITEM rows, the items of a process grouped by NUMERO_LOTE, on top of clsBaseDAO.
' Within its process, an item is identified by NUMERO_LOTE plus NUMERO_ITEM. Two constructors
' query by that triple: one reads the found values back, and the other keeps the caller's values
' and adopts only the found ID. A third constructor builds the object from given values, its ID
' included, without touching the database. ExcluiTodosProcesso removes all items of a process in
' one statement.
Imports [AS].Comum
Imports VBLibrary

Public Class clsDAO_INSCON_ITEM
    Inherits clsBaseDAO


    Dim _ID_TIPO_EXECUCAO As Integer
    Dim _CODIGO_MATERIAL As Integer
    Dim _ID_PROCESSOLICITATORIO As Integer
    Dim _NUMERO_ITEM As Integer
    Dim _DESCRICAO_LOTE As String
    Dim _DESCRICAO_ITEM As String
    Dim _DESCRICAO_ABREVIADA_ITEM As String
    Dim _NUMERO_LOTE As Integer
    Dim _TIPO_QUANTIDADE As Short
    Dim _QUANTIDADE_MINIMA As Decimal
    Dim _QUANTIDADE_MAXIMA As Decimal

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Having no access modifier, this constructor is Public, as VB defaults Sub New to. It loads
    ''' by lot, item number and process. Only ID, NUMERO_LOTE, NUMERO_ITEM, ID_PROCESSOLICITATORIO,
    ''' CODIGO_MATERIAL, DESCRICAO_LOTE and ID_TIPO_EXECUCAO are read, so DESCRICAO_ITEM,
    ''' DESCRICAO_ABREVIADA_ITEM, TIPO_QUANTIDADE and both quantities keep their default Nothing or
    ''' zero.
    ''' </summary>
    Sub New(pNUMERO_LOTE As Integer, pNUMERO_ITEM As Integer, pID_PROCESSOLICITATORIO As Integer)
        ' The builder starts with the base SELECT, and the WHERE lines are appended straight after
        ' it.
        Dim _sql As New System.Text.StringBuilder(MontaSqlConsulta)
        _sql.AppendLine(String.Format("  WHERE NUMERO_LOTE = {0}", pNUMERO_LOTE))
        _sql.AppendLine(String.Format("    AND NUMERO_ITEM = {0}", pNUMERO_ITEM))
        _sql.AppendLine(String.Format("    AND ID_PROCESSOLICITATORIO = {0}", pID_PROCESSOLICITATORIO))

        Dim _dataset As DAORecordset

        clsSQL.Consulta(_sql.ToString, _dataset)

        Try
            ' With no match, nothing is set and glfID stays as the base class leaves it.
            If Not _dataset.EOF Then
                ' CInt throws on a NULL in any of these numeric columns; the Finally below still
                ' closes the recordset.
                glfID = CInt(_dataset("ID").Value)
                _NUMERO_LOTE = CInt(_dataset("NUMERO_LOTE").Value)
                _NUMERO_ITEM = CInt(_dataset("NUMERO_ITEM").Value)
                _ID_PROCESSOLICITATORIO = CInt(_dataset("ID_PROCESSOLICITATORIO").Value)
                _CODIGO_MATERIAL = CInt(_dataset("CODIGO_MATERIAL").Value)
                _DESCRICAO_LOTE = _dataset("DESCRICAO_LOTE").Value.ToString
                _ID_TIPO_EXECUCAO = CInt(_dataset("ID_TIPO_EXECUCAO").Value)
            End If
        Finally
            _dataset.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Fills every field from the arguments. With pConsultaBanco True, it also looks up a stored
    ''' row with the same process, lot and item and copies only its ID into glfID. The descriptions
    ''' and quantities given here are kept even when the stored row holds other values.
    ''' </summary>
    Public Sub New(pNUMERO_LOTE As Integer, pDESCRICAO_LOTE As String, pDESCRICAO_ITEM As String,
                   pDESCRICAO_ABREVIADA_ITEM As String, pNUMERO_ITEM As Integer,
                   pID_PROCESSOLICITATORIO As Integer, pCODIGO_MATERIAL As Integer, pID_TIPO_EXECUCAO As Integer,
                   pTIPO_QUANTIDADE As Short, pQUANTIDADE_MINIMA As Decimal,
                   pQUANTIDADE_MAXIMA As Decimal, pConsultaBanco As Boolean)

        _NUMERO_LOTE = pNUMERO_LOTE
        _NUMERO_ITEM = pNUMERO_ITEM
        _DESCRICAO_LOTE = pDESCRICAO_LOTE
        _DESCRICAO_ITEM = pDESCRICAO_ITEM
        _DESCRICAO_ABREVIADA_ITEM = pDESCRICAO_ABREVIADA_ITEM
        _ID_PROCESSOLICITATORIO = pID_PROCESSOLICITATORIO
        _CODIGO_MATERIAL = pCODIGO_MATERIAL
        _ID_TIPO_EXECUCAO = pID_TIPO_EXECUCAO
        _TIPO_QUANTIDADE = pTIPO_QUANTIDADE
        _QUANTIDADE_MINIMA = pQUANTIDADE_MINIMA
        _QUANTIDADE_MAXIMA = pQUANTIDADE_MAXIMA

        If pConsultaBanco Then
            Dim _sql As New System.Text.StringBuilder(String.Empty)
            _sql.AppendLine(MyBase.MontaSqlConsulta())
            _sql.AppendLine(String.Format(" WHERE ID_PROCESSOLICITATORIO = {0}", pID_PROCESSOLICITATORIO))
            _sql.AppendLine(String.Format("   AND NUMERO_LOTE = {0}", pNUMERO_LOTE))
            _sql.AppendLine(String.Format("   AND NUMERO_ITEM = {0}", pNUMERO_ITEM))

            Dim _dataset As DAORecordset

            clsSQL.Consulta(_sql.ToString, _dataset)

            Try
                If Not _dataset.EOF Then
                    glfID = CInt(_dataset("ID").Value)
                End If
            Finally
                _dataset.Close()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Builds a fully populated object, glfID included, without running any query, so nothing
    ''' checks that pID matches the other values.
    ''' </summary>
    Public Sub New(pID As Integer, pNUMERO_LOTE As Integer, pDESCRICAO_LOTE As String, pDESCRICAO_ITEM As String,
                   pDESCRICAO_ABREVIADA_ITEM As String, pNUMERO_ITEM As Integer,
                   pID_PROCESSOLICITATORIO As Integer, pCODIGO_MATERIAL As Integer, pID_TIPO_EXECUCAO As Integer,
                   pTIPO_QUANTIDADE As Short, pQUANTIDADE_MINIMA As Decimal,
                   pQUANTIDADE_MAXIMA As Decimal)
        glfID = pID
        _NUMERO_LOTE = pNUMERO_LOTE
        _DESCRICAO_LOTE = pDESCRICAO_LOTE
        _DESCRICAO_ITEM = pDESCRICAO_ITEM
        _DESCRICAO_ABREVIADA_ITEM = pDESCRICAO_ABREVIADA_ITEM
        _NUMERO_ITEM = pNUMERO_ITEM
        _ID_PROCESSOLICITATORIO = pID_PROCESSOLICITATORIO
        _CODIGO_MATERIAL = pCODIGO_MATERIAL
        _ID_TIPO_EXECUCAO = pID_TIPO_EXECUCAO
        _TIPO_QUANTIDADE = pTIPO_QUANTIDADE
        _QUANTIDADE_MINIMA = pQUANTIDADE_MINIMA
        _QUANTIDADE_MAXIMA = pQUANTIDADE_MAXIMA
    End Sub

    ''' <summary>
    ''' ID_TIPO_EXECUCAO and CODIGO_MATERIAL carry no AttributeCampoLog, unlike
    ''' ID_PROCESSOLICITATORIO, NUMERO_ITEM and NUMERO_LOTE, which use AttributeCampoLog(True,
    ''' True).
    ''' </summary>
    <AttributeCampoGravaExclui()> _
    <AttributeHash()> _
    Public Property ID_TIPO_EXECUCAO() As Integer
        Get
            Return _ID_TIPO_EXECUCAO
        End Get
        Set(ByVal value As Integer)
            _ID_TIPO_EXECUCAO = value
        End Set
    End Property

    <AttributeCampoGravaExclui()> _
    <AttributeHash()> _
    Public Property CODIGO_MATERIAL() As Integer
        Get
            Return _CODIGO_MATERIAL
        End Get
        Set(ByVal value As Integer)
            _CODIGO_MATERIAL = value
        End Set
    End Property

    <AttributeCampoLog(True, True)> _
    <AttributeCampoGravaExclui()> _
    <AttributeHash()> _
    Public Property ID_PROCESSOLICITATORIO() As Integer
        Get
            Return _ID_PROCESSOLICITATORIO
        End Get
        Set(ByVal value As Integer)
            _ID_PROCESSOLICITATORIO = value
        End Set
    End Property

    <AttributeCampoLog(True, True)> _
    <AttributeCampoGravaExclui()> _
    <AttributeHash()> _
    Public Property NUMERO_ITEM() As Integer
        Get
            Return _NUMERO_ITEM
        End Get
        Set(ByVal value As Integer)
            _NUMERO_ITEM = value
        End Set
    End Property

    <AttributeCampoGravaExclui()> _
    <AttributeHash()> _
    Public Property DESCRICAO_LOTE() As String
        Get
            Return _DESCRICAO_LOTE
        End Get
        Set(ByVal value As String)
            _DESCRICAO_LOTE = value
        End Set
    End Property

    <AttributeCampoGravaExclui()> _
    <AttributeHash()> _
    Public Property DESCRICAO_ITEM() As String
        Get
            Return _DESCRICAO_ITEM
        End Get
        Set(ByVal value As String)
            _DESCRICAO_ITEM = value
        End Set
    End Property

    <AttributeCampoGravaExclui()> _
    <AttributeHash()> _
    Public Property DESCRICAO_ABREVIADA_ITEM() As String
        Get
            Return _DESCRICAO_ABREVIADA_ITEM
        End Get
        Set(ByVal value As String)
            _DESCRICAO_ABREVIADA_ITEM = value
        End Set
    End Property

    <AttributeCampoLog(True, True)> _
    <AttributeCampoGravaExclui()> _
    <AttributeHash()> _
    Public Property NUMERO_LOTE() As Integer
        Get
            Return _NUMERO_LOTE
        End Get
        Set(ByVal value As Integer)
            _NUMERO_LOTE = value
        End Set
    End Property

    ''' <summary>
    ''' TIPO_QUANTIDADE, QUANTIDADE_MINIMA and QUANTIDADE_MAXIMA have AttributeCampoGravaExclui but,
    ''' unlike every other field property here, no AttributeHash.
    ''' </summary>
    <AttributeCampoGravaExclui()> _
    Public Property TIPO_QUANTIDADE() As Short
        Get
            Return _TIPO_QUANTIDADE
        End Get
        Set(ByVal value As Short)
            _TIPO_QUANTIDADE = value
        End Set
    End Property
    <AttributeCampoGravaExclui()> _
    Public Property QUANTIDADE_MINIMA() As Decimal
        Get
            Return _QUANTIDADE_MINIMA
        End Get
        Set(ByVal value As Decimal)
            _QUANTIDADE_MINIMA = value
        End Set
    End Property
    <AttributeCampoGravaExclui()> _
    Public Property QUANTIDADE_MAXIMA() As Decimal
        Get
            Return _QUANTIDADE_MAXIMA
        End Get
        Set(ByVal value As Decimal)
            _QUANTIDADE_MAXIMA = value
        End Set
    End Property

    ''' <summary>
    ''' The name is given once here for the inherited members, but ExcluiTodosProcesso below writes
    ''' it literally, so a rename must touch both.
    ''' </summary>
    Public Overrides ReadOnly Property NomeTabela As String
        Get
            Return "INSCON_ITEM"
        End Get
    End Property

    Public Shared Sub ExcluiTodosProcesso(pIdProcesso As Integer)
        ' Deletes every item of the process, with no lot or item filter.
        clsSQL.Executa("DELETE FROM INSCON_ITEM WHERE ID_PROCESSOLICITATORIO = " & pIdProcesso, TipoBanco.Bdgeral)
    End Sub

End Class
