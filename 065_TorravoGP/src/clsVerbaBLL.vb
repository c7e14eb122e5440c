' Wraps a result container for the Verba table, filled by clsVerbaDAL. It exposes the container's
' current row as typed properties and passes the cursor calls through to it. The constructor
' creates the DAL and at once loads the query for code 0, so glfDados is set before any property
' is read. Obtem and ConsultaPorFormula replace the container, and every property and cursor call
' then acts on whichever set was loaded last. Grava hands the container back to the DAL, which
' inserts or updates by code, and each DAL failure copies its message into glfErro for TemErro and
' ObtemErro.
Imports System.Linq.Expressions
Imports SULibrary

Public Class clsVerbaBLL

    ''' <summary>
    ''' Created in New before Class_Initialize_VB6 runs. Every query and write goes through it, and
    ''' its error text is copied here after a failure.
    ''' </summary>
    Private glfVerbaDAL As clsVerbaDAL
    ''' <summary>
    ''' The current result set. Every field property reads and writes its current row, and Obtem and
    ''' ConsultaPorFormula replace it wholesale.
    ''' </summary>
    Private glfDados As SULibrary.clsContainer 'Obrigatorio
    ''' <summary>
    ''' An empty string means no error. It is cleared only during construction; later successful
    ''' calls leave it as it is, so a message from an earlier failure keeps TemErro True.
    ''' </summary>
    Private glfErro As String 'Obrigatorio

    Public Function TemErro() As Boolean 'Obrigatorio
        If glfErro <> "" Then
            TemErro = True
        Else
            TemErro = False
        End If
    End Function

    Public Function ObtemErro() As String 'Obrigatorio
        ObtemErro = glfErro
    End Function

    ''' <summary>
    ''' Runs from New only after glfVerbaDAL exists, because Inicializa calls into it straight away.
    ''' </summary>
    Private Sub Class_Initialize_VB6() 'Obrigatorio
        Call Inicializa()
    End Sub

    ''' <summary>
    ''' The Boolean result is discarded by Class_Initialize_VB6, so a caller learns of a failure
    ''' only through TemErro. On a DAL failure the DAL returns Nothing, which leaves glfDados unset
    ''' for the properties below.
    ''' </summary>
    Private Function Inicializa() As Boolean 'Obrigatorio

        glfErro = ""

        Inicializa = False
        ' Se nao houver um registro na tabela cria sem dados
        glfDados = glfVerbaDAL.Obtem(0)

        If glfVerbaDAL.TemErro Then
            glfErro = glfVerbaDAL.ObtemErro
            Inicializa = False
        Else
            Inicializa = True
        End If

    End Function

    ''' <summary>
    ''' Obtem uses this same flag to decide that a code was not found, so after a load it tells
    ''' whether any row matched.
    ''' </summary>
    Public ReadOnly Property EOF() As Boolean 'OpCional
        Get
            EOF = glfDados.EOF
        End Get
    End Property

    ''' <summary>
    ''' Setting Index moves the container's current row, which changes what every field property
    ''' below reads and what Grava writes.
    ''' </summary>
    Public Property Index() As Integer 'Opcional
        Get
            Index = glfDados.Index
        End Get
        Set(ByVal Value As Integer)
            glfDados.Index = Value
        End Set
    End Property

    Public ReadOnly Property Count() As Integer 'Opcional
        Get
            Count = glfDados.Count()
        End Get
    End Property

    Public Sub MoveFirst() 'Opcional
        glfDados.MoveFirst()
    End Sub

    Public Sub MoveLast()
        glfDados.MoveLast()
    End Sub
    Public Sub MoveNext() 'Opcional
        glfDados.MoveNext()
    End Sub

    Public Sub MovePrevious()  'Opcional
        glfDados.MovePrevious()
    End Sub
    ''' <summary>
    ''' The getter narrows the container's integer to Short, so a stored code outside -32768..32767
    ''' raises an overflow. Grava rejects a value of 0 here.
    ''' </summary>
    Public Property cdVerba() As Short
        Get
            cdVerba = glfDados.FieldByName("CdVerba").AsInteger
        End Get
        Set(ByVal Value As Short)
            glfDados.FieldByName("CdVerba").AsInteger = Value
        End Set
    End Property

    ''' <summary>
    ''' This is an Integer, while AtualizaSequenciaCalculo takes the sequence as a Short.
    ''' </summary>
    Public Property SqCalculo() As Integer
        Get
            SqCalculo = glfDados.FieldByName("SqCalculo").AsInteger
        End Get
        Set(ByVal value As Integer)
            glfDados.FieldByName("SqCalculo").AsInteger = value
        End Set
    End Property

    Public Property DsVerba() As String
        Get
            DsVerba = glfDados.FieldByName("DsVerba").AsString
        End Get
        Set(ByVal Value As String)
            glfDados.FieldByName("DsVerba").AsString = Value
        End Set
    End Property

    Public Property DsAbreviada() As String
        Get
            DsAbreviada = glfDados.FieldByName("DsAbreviada").AsString
        End Get
        Set(ByVal Value As String)
            glfDados.FieldByName("DsAbreviada").AsString = Value
        End Set
    End Property

    Public Property TpVerba() As String
        Get
            TpVerba = glfDados.FieldByName("TpVerba").AsString
        End Get
        Set(ByVal Value As String)
            glfDados.FieldByName("TpVerba").AsString = Value
        End Set
    End Property

    Public Property TpCategoria() As String
        Get
            TpCategoria = glfDados.FieldByName("TpCategoria").AsString
        End Get
        Set(ByVal Value As String)
            glfDados.FieldByName("TpCategoria").AsString = Value
        End Set
    End Property

    Public Property TpReferencia() As String
        Get
            TpReferencia = glfDados.FieldByName("TpReferencia").AsString
        End Get
        Set(ByVal Value As String)
            glfDados.FieldByName("TpReferencia").AsString = Value
        End Set
    End Property

    ''' <summary>
    ''' The Short narrowing here works as in cdVerba.
    ''' </summary>
    Public Property CdFormula() As Short
        Get
            CdFormula = glfDados.FieldByName("CdFormula").AsInteger
        End Get
        Set(ByVal Value As Short)
            glfDados.FieldByName("CdFormula").AsInteger = Value
        End Set
    End Property

    Public Property InAlterouSequencia() As String
        Get
            InAlterouSequencia = glfDados.FieldByName("InAlterouSequencia").AsString
        End Get
        Set(ByVal Value As String)
            glfDados.FieldByName("InAlterouSequencia").AsString = Value
        End Set
    End Property

    ''' <summary>
    ''' The Short narrowing here works as in cdVerba.
    ''' </summary>
    Public Property sqCategoria() As Short
        Get
            sqCategoria = glfDados.FieldByName("sqCategoria").AsInteger
        End Get
        Set(value As Short)
            glfDados.FieldByName("sqCategoria").AsInteger = value
        End Set
    End Property

#Region "CP "
    ''' <summary>
    ''' These setters change only the container. The DAL's Grava builds its SQL from its own fixed
    ''' column list.
    ''' </summary>
    Public Property tpProcessoCP() As Integer
        Get
            tpProcessoCP = glfDados.FieldByName("tpProcessoCP").AsInteger
        End Get
        Set(value As Integer)
            glfDados.FieldByName("tpProcessoCP").AsInteger = value
        End Set
    End Property

    Public Property nrProcessoCP() As String
        Get
            nrProcessoCP = glfDados.FieldByName("nrProcessoCP").AsString
        End Get
        Set(value As String)
            glfDados.FieldByName("nrProcessoCP").AsString = value
        End Set
    End Property
#End Region

#Region "IRRF"

    Public Property tpProcessoIRRF() As Integer
        Get
            tpProcessoIRRF = glfDados.FieldByName("tpProcessoIRRF").AsInteger
        End Get
        Set(value As Integer)
            glfDados.FieldByName("tpProcessoIRRF").AsInteger = value
        End Set
    End Property

    Public Property nrProcessoIRRF() As String
        Get
            nrProcessoIRRF = glfDados.FieldByName("nrProcessoIRRF").AsString
        End Get
        Set(value As String)
            glfDados.FieldByName("nrProcessoIRRF").AsString = value
        End Set
    End Property
#End Region

#Region "FGTS"

    Public Property tpProcessoFGTS() As Integer
        Get
            tpProcessoFGTS = glfDados.FieldByName("tpProcessoFGTS").AsInteger
        End Get
        Set(value As Integer)
            glfDados.FieldByName("tpProcessoFGTS").AsInteger = value
        End Set
    End Property

    Public Property nrProcessoFGTS() As String
        Get
            nrProcessoFGTS = glfDados.FieldByName("nrProcessoFGTS").AsString
        End Get
        Set(value As String)
            glfDados.FieldByName("nrProcessoFGTS").AsString = value
        End Set
    End Property
#End Region

    Public Property tpProcessoCS() As Integer
        Get
            tpProcessoCS = glfDados.FieldByName("tpProcessoCS").AsInteger
        End Get
        Set(value As Integer)
            glfDados.FieldByName("tpProcessoCS").AsInteger = value
        End Set
    End Property

    Public Property nrProcessoCS() As String
        Get
            nrProcessoCS = glfDados.FieldByName("nrProcessoCS").AsString
        End Get
        Set(value As String)
            glfDados.FieldByName("nrProcessoCS").AsString = value
        End Set
    End Property

    Public Property cdNaturezaRubrica() As Integer
        Get
            cdNaturezaRubrica = glfDados.FieldByName("cdNaturezaRubrica").AsInteger
        End Get
        Set(value As Integer)
            glfDados.FieldByName("cdNaturezaRubrica").AsInteger = value
        End Set
    End Property

    '''tabela de incidencias CP
    '''Codigos das tabelas: 33
    Public Property codIncCP() As Integer
        Get
            codIncCP = glfDados.FieldByName("codIncCP").AsInteger
        End Get
        Set(value As Integer)
            glfDados.FieldByName("codIncCP").AsInteger = value
        End Set
    End Property

    '''Tabela de incencidias IRRF
    '''Codigos das tabelas: 19
    Public Property codIncIRRF() As Integer
        Get
            codIncIRRF = glfDados.FieldByName("codIncIRRF").AsInteger
        End Get
        Set(value As Integer)
            glfDados.FieldByName("codIncIRRF").AsInteger = value
        End Set
    End Property

    '''Tabela de incidencia FGTS
    Public Property codIncFGTS() As Integer
        Get
            codIncFGTS = glfDados.FieldByName("codIncFGTS").AsInteger
        End Get
        Set(value As Integer)
            glfDados.FieldByName("codIncFGTS").AsInteger = value
        End Set
    End Property

    '''Tabela de Incidencia de Contribuição Sindical
    '''Códigos das Tabelas: 34
    Public Property codIncSIND() As Integer
        Get
            codIncSIND = glfDados.FieldByName("codIncSind").AsInteger
        End Get
        Set(value As Integer)
            glfDados.FieldByName("codIncSind").AsInteger = value
        End Set
    End Property


    Public Property fatorRubr() As Double
        Get
            fatorRubr = glfDados.FieldByName("fatorRubr").AsCurrency
        End Get
        Set(value As Double)
            glfDados.FieldByName("fatorRubr").AsCurrency = value
        End Set
    End Property

    Public Property extDecisao() As Integer
        Get
            extDecisao = glfDados.FieldByName("extDecisao").AsInteger
        End Get
        Set(value As Integer)
            glfDados.FieldByName("extDecisao").AsInteger = value
        End Set
    End Property

    ''' <summary>
    ''' Reloads glfDados with the rows for one code. The call ends one of three ways: a DAL error
    ''' copies the DAL message; no matching row sets a message built from the code, so 7 gives
    ''' "Verba 7 não cadastrada."; otherwise it returns True with the cursor on that row.
    ''' </summary>
    Public Function Obtem(ByVal parcdVerba As Short) As Boolean 'OpCional

        Obtem = False

        ' The container is replaced before the checks, so even a failed or empty lookup discards
        ' the rows loaded before it.
        glfDados = glfVerbaDAL.Obtem(parcdVerba)

        If glfVerbaDAL.TemErro Then
            glfErro = glfVerbaDAL.ObtemErro
            Obtem = False
        Else
            If glfDados.EOF Then
                glfErro = "Verba " & parcdVerba & " não cadastrada."
                Obtem = False
            Else
                Obtem = True
            End If
        End If

    End Function


    ''' <summary>
    ''' Loads every verba that uses this formula into glfDados. It returns True even when none
    ''' match, so check EOF or Count before reading fields.
    ''' </summary>
    Public Function ConsultaPorFormula(ByVal parcdFormula As Short) As Boolean 'OpCional

        ConsultaPorFormula = False

        glfDados = glfVerbaDAL.ConsultaPorFormula(parcdFormula)

        If glfVerbaDAL.TemErro Then
            glfErro = glfVerbaDAL.ObtemErro
            ConsultaPorFormula = False
        Else
            ConsultaPorFormula = True
        End If

    End Function


    ''' <summary>
    ''' Returns -1 on a DAL error and otherwise the DAL's value, which is 0 when the query gave no
    ''' row. For codes 3, 8 and 21 it returns 21.
    ''' </summary>
    Public Function ConsultaMaiorVerba() As Short   'Saber qual é a maior verba cadastrada.

        Dim parMaiorVerba As Short

        parMaiorVerba = glfVerbaDAL.ConsultaMaiorVerba

        ConsultaMaiorVerba = 0

        If glfVerbaDAL.TemErro Then
            glfErro = glfVerbaDAL.ObtemErro
            ConsultaMaiorVerba = -1
        Else
            ConsultaMaiorVerba = parMaiorVerba
        End If

    End Function

    ''' Consultar Verba Formula
    Public Function ConsultaVerbaFormula() As SULibrary.clsContainer
        ' Returns a separate container of verbas joined with their formulas and leaves glfDados
        ' untouched. On an error nothing is assigned, so the result is Nothing and glfErro holds
        ' the message.
        Dim parObj As SULibrary.clsContainer
        parObj = New SULibrary.clsContainer

        parObj = glfVerbaDAL.ConsultaVerbaFormula()

        If glfVerbaDAL.TemErro Then
            glfErro = glfVerbaDAL.ObtemErro
        Else
            ConsultaVerbaFormula = parObj
        End If
    End Function


    ''' <summary>
    ''' Sends the whole container to the DAL, which writes the current row by column name. A code of
    ''' 0 exits early, which leaves the result at its default of False with the message set.
    ''' </summary>
    Public Function Grava() As Boolean 'Obrigatorio

        ' cdVerba reads the current row, so this check applies to whichever row Index points at.
        If cdVerba = 0 Then
            glfErro = "Verba igual a 0 é inválida."
            Exit Function
        End If

        If Not glfVerbaDAL.Grava(glfDados) Then
            glfErro = glfVerbaDAL.ObtemErro
            Grava = False
        Else
            Grava = True
        End If

    End Function

    'Permite ajustar a sequência de cálculo da verba.
    Public Function AtualizaSequenciaCalculo(ByVal parcdVerba As Short, ByVal parsqCalculo As Short) As Boolean 'Opcional

        ' Writes straight to the table and bypasses glfDados. A container already loaded keeps the
        ' old SqCalculo until Obtem reloads it.
        If Not glfVerbaDAL.AtualizaSequenciaCalculo(parcdVerba, parsqCalculo) Then
            glfErro = glfVerbaDAL.ObtemErro
            AtualizaSequenciaCalculo = False
        Else
            AtualizaSequenciaCalculo = True
        End If

    End Function

    ''' <summary>
    ''' The order matters: the DAL must exist before Class_Initialize_VB6 performs its first load.
    ''' </summary>
    Public Sub New()
        glfVerbaDAL = New clsVerbaDAL
        glfErro = ""

        Class_Initialize_VB6()
    End Sub

End Class
