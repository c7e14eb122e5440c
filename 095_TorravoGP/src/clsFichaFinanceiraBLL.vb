' Keeps financial-record rows in a clsContainer and exposes them one row at a time. Obtem fills
' the container from clsFichaFinanceiraDAL. The navigation members move the container's cursor,
' and each typed property reads or writes one named field of the row the cursor is on. Callers
' must call Obtem and check its result or TemErro before reading fields, because the field
' properties act on whatever row is current. Error text from the data layer, or from a lookup that
' finds nothing, is kept in glfErro and read through ObtemErro.
Imports SULibrary
Friend Class clsFichaFinanceiraBLL

    ''' <summary>
    ''' TemErro reports an error whenever this text is non-empty, and Obtem is the only member that
    ''' assigns it.
    ''' </summary>
    Private glfErro As String = ""
    ''' <summary>
    ''' Starts as a fresh container and is replaced wholesale by each Obtem call, so every property
    ''' below sees the rows and cursor of the latest lookup.
    ''' </summary>
    Private glfDados As New clsContainer
    Private glfFichaFinanceiraDAL As New clsFichaFinanceiraDAL


    '############################################################################################################################
    'Gerenciamento das tabelas internas            -  Value Objects
    '############################################################################################################################

    Public Function TemErro() As Boolean
        Return glfErro <> ""
    End Function

    Public Function ObtemErro() As String
        Return glfErro
    End Function

    Public ReadOnly Property EOF As Boolean
        Get
            Return glfDados.EOF
        End Get
    End Property

    ''' <summary>
    ''' Setting Index repositions the container's cursor directly, which changes the row that every
    ''' field property below reads and writes.
    ''' </summary>
    Public Property Index As Integer
        Get
            Return glfDados.Index
        End Get
        Set(value As Integer)
            glfDados.Index = value
        End Set
    End Property

    Public ReadOnly Property Count As Integer
        Get
            Return glfDados.Count
        End Get
    End Property

    Public Sub MoveFirst()
        glfDados.MoveFirst()
    End Sub

    Public Sub MoveLast()
        glfDados.MoveLast()
    End Sub

    Public Sub MoveNext()
        glfDados.MoveNext()
    End Sub

    Public Sub MovePrevious()
        glfDados.MovePrevious()
    End Sub

    Public Property cdMatricula As Integer
        Get
            Return glfDados.FieldByName("cdMatricula").AsInteger
        End Get
        Set(value As Integer)
            glfDados.FieldByName("cdMatricula").AsInteger = value
        End Set
    End Property

    ''' <summary>
    ''' AsInteger yields an Integer that Visual Basic narrows to Short on return, so a stored value
    ''' outside the Short range raises an OverflowException instead of being truncated; the same
    ''' holds for the other Short fields.
    ''' </summary>
    Public Property sqContrato As Short
        Get
            Return glfDados.FieldByName("sqContrato").AsInteger
        End Get
        Set(value As Short)
            glfDados.FieldByName("sqContrato").AsInteger = value
        End Set
    End Property

    Public Property dtCompetencia As String
        Get
            Return glfDados.FieldByName("dtCompetencia").AsString
        End Get
        Set(value As String)
            glfDados.FieldByName("dtCompetencia").AsString = value
        End Set
    End Property

    Public Property tpCalculo As Short
        Get
            Return glfDados.FieldByName("tpCalculo").AsInteger
        End Get
        Set(value As Short)
            glfDados.FieldByName("tpCalculo").AsInteger = value
        End Set
    End Property

    Public Property sqHabilitacao As Short
        Get
            Return glfDados.FieldByName("sqHabilitacao").AsInteger
        End Get
        Set(value As Short)
            glfDados.FieldByName("sqHabilitacao").AsInteger = value
        End Set
    End Property

    Public Property cdVerba As Short
        Get
            Return glfDados.FieldByName("cdVerba").AsInteger
        End Get
        Set(value As Short)
            glfDados.FieldByName("cdVerba").AsInteger = value
        End Set
    End Property

    Public Property inRetificacao As String
        Get
            Return glfDados.FieldByName("inRetificacao").AsString
        End Get
        Set(value As String)
            glfDados.FieldByName("inRetificacao").AsString = value
        End Set
    End Property

    Public Property dtPagamento As String
        Get
            Return glfDados.FieldByName("dtPagamento").AsString
        End Get
        Set(value As String)
            glfDados.FieldByName("dtPagamento").AsString = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other value fields, this one goes through AsString, so callers get and set text
    ''' rather than a number.
    ''' </summary>
    Public Property vlComplemento As String
        Get
            Return glfDados.FieldByName("vlComplemento").AsString
        End Get
        Set(value As String)
            glfDados.FieldByName("vlComplemento").AsString = value
        End Set
    End Property

    Public Property vlBaseCalculo As Double
        Get
            Return glfDados.FieldByName("vlBaseCalculo").AsCurrency
        End Get
        Set(value As Double)
            glfDados.FieldByName("vlBaseCalculo").AsCurrency = value
        End Set
    End Property

    Public Property vlIntegral As Double
        Get
            Return glfDados.FieldByName("vlIntegral").AsCurrency
        End Get
        Set(value As Double)
            glfDados.FieldByName("vlIntegral").AsCurrency = value
        End Set
    End Property

    Public Property vlMensal As Double
        Get
            Return glfDados.FieldByName("vlMensal").AsCurrency
        End Get
        Set(value As Double)
            glfDados.FieldByName("vlMensal").AsCurrency = value
        End Set
    End Property

    ''' <summary>
    ''' Although typed Decimal, this field goes through AsCurrency like the monetary fields, so the
    ''' value is converted between Decimal and the currency accessor on each get and set.
    ''' </summary>
    Public Property qtIntegral As Decimal
        Get
            Return glfDados.FieldByName("qtIntegral").AsCurrency
        End Get
        Set(value As Decimal)
            glfDados.FieldByName("qtIntegral").AsCurrency = value
        End Set
    End Property

    Public Property qtMensal As Decimal
        Get
            Return glfDados.FieldByName("qtMensal").AsCurrency
        End Get
        Set(value As Decimal)
            glfDados.FieldByName("qtMensal").AsCurrency = value
        End Set
    End Property

    Public Property inGerado As String
        Get
            Return glfDados.FieldByName("inGerado").AsString
        End Get
        Set(value As String)
            glfDados.FieldByName("inGerado").AsString = value
        End Set
    End Property

    Public Property vlAuxiliar As Double
        Get
            Return glfDados.FieldByName("vlAuxiliar").AsCurrency
        End Get
        Set(value As Double)
            glfDados.FieldByName("vlAuxiliar").AsCurrency = value
        End Set
    End Property

    Public Property qtHorasIntegral As Double
        Get
            Return glfDados.FieldByName("qtHorasIntegral").AsCurrency
        End Get
        Set(value As Double)
            glfDados.FieldByName("qtHorasIntegral").AsCurrency = value
        End Set
    End Property

    Public Property qtHorasMensal As Double
        Get
            Return glfDados.FieldByName("qtHorasMensal").AsCurrency
        End Get
        Set(value As Double)
            glfDados.FieldByName("qtHorasMensal").AsCurrency = value
        End Set
    End Property

    Public Property InHabilitadoMovto As String
        Get
            Return glfDados.FieldByName("InHabilitadoMovto").AsString
        End Get
        Set(value As String)
            glfDados.FieldByName("InHabilitadoMovto").AsString = value
        End Set
    End Property

    Public Property vlMedia As Double
        Get
            Return glfDados.FieldByName("vlMedia").AsCurrency
        End Get
        Set(value As Double)
            glfDados.FieldByName("vlMedia").AsCurrency = value
        End Set
    End Property

    ''' <summary>
    ''' Every filter has a zero, empty or Nothing default. However, pardtCompetencia is passed
    ''' through CDate, so it must hold text convertible to a date, or the conversion throws before
    ''' the DAL is called.
    ''' </summary>
    Public Function Obtem(Optional parcdMatricula As Integer = 0, Optional parsqContrato As Short = 0, Optional pardtCompetencia As String = "", Optional partpCalculo As Short = 0, Optional parsqHabilitacao As Short = 0, Optional parcdVerba As Short = 0, Optional parinRetificacao As String = Nothing) As Boolean
        Dim mlRetorno As Boolean = False

        ' Replaces the whole container and discards the earlier rows and cursor position; the
        ' DAL's returned container becomes the one all field properties use.
        glfDados = glfFichaFinanceiraDAL.Obtem(parcdMatricula, parsqContrato, CDate(pardtCompetencia), partpCalculo, parsqHabilitacao, parcdVerba, parinRetificacao)

        ' The DAL error is tested before EOF, so its message takes precedence and the returned
        ' container is not inspected when the DAL reported a failure.
        If glfFichaFinanceiraDAL.TemErro = True Then
            glfErro = glfFichaFinanceiraDAL.ObtemErro()
            mlRetorno = False
        ElseIf glfDados.EOF = True Then
            glfErro = "Ficha financeira não cadastrada."
            mlRetorno = False
        Else
            mlRetorno = True
        End If

        Return mlRetorno
    End Function

End Class
