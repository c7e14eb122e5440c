' Holds one movement record for an item in the MOVIMENTOALUGADO table and saves it through the
' IMovimento contract. Callers either set the properties and call Grava, or first call
' InicializaMovimentoIngresso to fill the fields from the item's 'I' row. Both methods share the
' chMovimento key, and it decides what Grava does. When the key is zero, Grava inserts a full row
' under a new key; otherwise it updates only vlAReavaliar. Only the properties backed by a field
' keep a value between calls.
Imports VBLibrary
Imports SUControls
Imports SULibrary

Imports [AS].Comum
Imports [AS].Comum.modXLIB


Public Class clsMovimentoAlugado

    Implements IMovimento

    ''' <summary>
    ''' Holds the movement type code. InicializaMovimentoIngresso only loads rows where this code is
    ''' 'I'.
    ''' </summary>
    Private glfInTipoMovimento As String = ""

    Private glfCdItem As Integer

    Private glfDtMovimento As Date

    Private glfcdMotivo As Short

    Private glfdsObservacao As String = ""

    Private glfVlAReavaliar As Double

    Private glfCdLocalAnterior As Integer

    Private glfCdLocalAtual As Integer

    ''' <summary>
    ''' Zero means the record has no key yet, so Grava inserts; any other value makes Grava update.
    ''' Grava's insert path and InicializaMovimentoIngresso both set this field.
    ''' </summary>
    Private glfChMovimento As Integer = 0

    ''' <summary>
    ''' Kept as an Integer behind the Boolean InEstorno property. VB's conversion stores True as -1
    ''' and False as 0, and the getter returns True for any nonzero value, including one loaded from
    ''' INESTORNO.
    ''' </summary>
    Private glfInEstorno As Integer = 0

    ''' <summary>
    ''' Starts at #12/30/1899#, the date that OLE Automation represents as 0. An insert writes it as
    ''' it stands unless the setter or a load has replaced it.
    ''' </summary>
    Private glfDtEstorno As Date = #12/30/1899#

    Private glfMenu


    WriteOnly Property Menu() As Object Implements IMovimento.Menu
        Set(vData As Object)
            glfMenu = vData

        End Set
    End Property


    Property inTipoMovimento As String Implements IMovimento.inTipoMovimento
        Get
            Return glfInTipoMovimento
        End Get
        Set(vData As String)
            glfInTipoMovimento = vData

        End Set
    End Property

    Property CDItem As Integer Implements IMovimento.CDItem

        Get
            Return glfCdItem
        End Get

        Set(vData As Integer)
            glfCdItem = vData

        End Set
    End Property

    Property DtMovimento() As Date Implements IMovimento.DtMovimento
        Get
            Return glfDtMovimento
        End Get
        Set(vData As Date)
            glfDtMovimento = vData

        End Set
    End Property


    Property cdMotivo As Short Implements IMovimento.cdMotivo

        Get
            Return glfcdMotivo
        End Get

        Set(vData As Short)
            glfcdMotivo = vData
        End Set

    End Property

    Property dsObservacao As String Implements IMovimento.dsObservacao

        Get
            Return glfdsObservacao
        End Get

        Set(vData As String)
            glfdsObservacao = vData
        End Set

    End Property



    Property vlAnterior As Double Implements IMovimento.vlAnterior
        Get

        End Get

        Set(value As Double)

        End Set
    End Property

    Property vlAReavaliar As Double Implements IMovimento.vlAReavaliar
        Get
            Return glfVlAReavaliar
        End Get

        Set(vData As Double)
            glfVlAReavaliar = vData

        End Set
    End Property

    Property cdLocalAnterior As Integer Implements IMovimento.cdLocalAnterior

        Get
            Return glfCdLocalAnterior
        End Get

        Set(vData As Integer)
            glfCdLocalAnterior = vData

        End Set
    End Property

    Property CdLocalAtual As Integer Implements IMovimento.CdLocalAtual
        Get

            Return glfCdLocalAtual
        End Get

        Set(vData As Integer)
            glfCdLocalAtual = vData

        End Set
    End Property

    Property ChMovimento As Integer Implements IMovimento.ChMovimento
        Get
            Return glfChMovimento
        End Get

        Set(vData As Integer)
            glfChMovimento = vData
        End Set
    End Property

    Property cdTipoModalidade As Short Implements IMovimento.cdTipoModalidade
        Get

        End Get

        Set(vData As Short)

        End Set
    End Property
    Property dtAnoProcesso As Short Implements IMovimento.dtAnoProcesso

        Get

        End Get

        Set(value As Short)

        End Set

    End Property

    Property nrProcesso As Integer Implements IMovimento.nrProcesso

        Get

        End Get

        Set(value As Integer)

        End Set

    End Property

    Property cdUsuario As Short Implements IMovimento.cdUsuario

        Get

        End Get

        Set(value As Short)

        End Set

    End Property

    Property cdLocalReduzido As Integer Implements IMovimento.cdLocalReduzido

        Get

        End Get

        Set(value As Integer)

        End Set

    End Property

    Property CdTpBaixa As Short Implements IMovimento.CdTpBaixa
        Get

        End Get
        Set(vData As Short)

        End Set
    End Property

    Public Property NrFundamentoLegal As Double Implements IMovimento.NrFundamentoLegal
        Get

        End Get

        Set(ByVal vData As Double)

        End Set

    End Property

    Property ChMovimentoContabilCP As Integer Implements IMovimento.ChMovimentoContabilCP
        Get

        End Get

        Set(vData As Integer)

        End Set
    End Property

    Property InEstorno As Boolean Implements IMovimento.InEstorno
        Get
            Return glfInEstorno
        End Get
        Set(vData As Boolean)
            glfInEstorno = vData

        End Set
    End Property

    Property DtEstorno As Date Implements IMovimento.DtEstorno
        Get
            Return glfDtEstorno
        End Get
        Set(vData As Date)
            glfDtEstorno = vData
        End Set
    End Property

    Property ChMovimentoContabilEstornoCP As Integer Implements IMovimento.ChMovimentoContabilEstornoCP

        Get

        End Get

        Set(vData As Integer)

        End Set

    End Property

    Property ChMovimentoReferencia As Integer Implements IMovimento.ChMovimentoReferencia

        Get

        End Get

        Set(vData As Integer)

        End Set
    End Property

    Property tpFundamento As Short Implements IMovimento.tpFundamento
        Get

        End Get
        Set(vData As Short)

        End Set
    End Property

    Property AnoFundamento As Short Implements IMovimento.AnoFundamento

        Get

        End Get
        Set(vData As Short)

        End Set

    End Property

    Property dsFundamento As String Implements IMovimento.dsFundamento


        Get

        End Get
        Set(value As String)

        End Set

    End Property

    Property VALORALIENACAO As Double Implements IMovimento.VALORALIENACAO

        Get

        End Get
        Set(value As Double)

        End Set
    End Property

    ''' <summary>
    ''' Returns True only when the SQL statement runs. If supExecutaSQL returns False, the method
    ''' exits with the initial False; an exception is passed to supTrataErro and also yields False.
    ''' </summary>
    Public Function Grava() As Boolean Implements IMovimento.Grava
        Dim lmSQL As String

        Grava = False

        Try

            ' New-record path: the key comes from funProcuraProximoMvt for
            ' MovimentoAlugado.chMovimento and is stored in the field before the INSERT runs. A
            ' failed insert therefore still leaves ChMovimento nonzero, and a second Grava call
            ' would take the UPDATE branch.
            If glfChMovimento = 0 Then

                glfChMovimento = funProcuraProximoMvt("MovimentoAlugado", "chMovimento", False)

                lmSQL = lmSQL & " INSERT INTO MOVIMENTOALUGADO("
                lmSQL = lmSQL & "        inTipoMovimento,"
                lmSQL = lmSQL & "        cdItem,"
                lmSQL = lmSQL & "        dtMovimento,"
                lmSQL = lmSQL & "        cdMotivo,"
                lmSQL = lmSQL & "        dsObservacao,"
                lmSQL = lmSQL & "        vlAReavaliar,"
                lmSQL = lmSQL & "        cdLocalAnterior,"
                lmSQL = lmSQL & "        cdLocalAtual,"
                lmSQL = lmSQL & "        chMovimento,"
                lmSQL = lmSQL & "        INESTORNO,"
                lmSQL = lmSQL & "        DTESTORNO)"
                lmSQL = lmSQL & " VALUES ("
                ' Text, date, double and flag values go through fugAjustaCampoSQL with their
                ' container type, while integer codes and keys are joined with CStr directly.
                lmSQL = lmSQL & fugAjustaCampoSQL(CStr(glfInTipoMovimento), enuContainerDataType.[String], False) & ","
                lmSQL = lmSQL & CStr(glfCdItem) & ","
                lmSQL = lmSQL & fugAjustaCampoSQL(CStr(glfDtMovimento), enuContainerDataType.[Date], False) & ","
                lmSQL = lmSQL & CStr(glfcdMotivo) & ","
                lmSQL = lmSQL & fugAjustaCampoSQL(CStr(glfdsObservacao), enuContainerDataType.[String], False) & ","
                lmSQL = lmSQL & fugAjustaCampoSQL(CStr(glfVlAReavaliar), enuContainerDataType.[Double], False) & ","
                lmSQL = lmSQL & CStr(glfCdLocalAnterior) & ","
                lmSQL = lmSQL & CStr(glfCdLocalAtual) & ","
                lmSQL = lmSQL & CStr(glfChMovimento) & ","
                lmSQL = lmSQL & fugAjustaCampoSQL(CStr(glfInEstorno), enuContainerDataType.[Boolean], False) & ","
                lmSQL = lmSQL & fugAjustaCampoSQL(CStr(glfDtEstorno), enuContainerDataType.[Date], False) & ")"

                If Not supExecutaSQL(lmSQL, 0, Nothing) Then
                    Exit Function
                End If

            Else

                ' Existing-record path: only vlAReavaliar is rewritten, so Grava does not save
                ' changes made to any other property after the row was created.
                lmSQL = lmSQL & " UPDATE MovimentoAlugado SET "
                lmSQL = lmSQL & "        vlAReavaliar = " & fugAjustaCampoSQL(CStr(glfVlAReavaliar), enuContainerDataType.[Double], False)
                lmSQL = lmSQL & " WHERE chMovimento = " & CStr(glfChMovimento)

                If Not supExecutaSQL(lmSQL, 0, Nothing) Then
                    Exit Function
                End If

            End If

            Grava = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Function

    ''' <summary>
    ''' Loads the item's ingress ('I' type) movement into this instance. It returns False only when
    ''' the query fails or an error is raised. A query with no matching row still returns True and
    ''' leaves every field as it was, including a zero ChMovimento, so a following Grava inserts.
    ''' </summary>
    Public Function InicializaMovimentoIngresso(ByVal pcdItem As Integer) As Boolean Implements IMovimento.InicializaMovimentoIngresso
        Dim rs As DAORecordSet
        Dim lmSQL As String

        InicializaMovimentoIngresso = False

        On Error GoTo supErro

        lmSQL = " "
        lmSQL = lmSQL & " SELECT"
        lmSQL = lmSQL & "  dsObservacao,"
        lmSQL = lmSQL & "  cdMotivo,"
        lmSQL = lmSQL & "  cdItem,"
        lmSQL = lmSQL & "  cdLocalAnterior,"
        lmSQL = lmSQL & "  cdLocalAtual,"
        lmSQL = lmSQL & "  chMovimento,"
        lmSQL = lmSQL & "  INESTORNO,"
        lmSQL = lmSQL & "  vlAReavaliar,"
        lmSQL = lmSQL & "  dtMovimento,"
        lmSQL = lmSQL & "  DTESTORNO,"
        lmSQL = lmSQL & "  inTipoMovimento"
        lmSQL = lmSQL & "  FROM MOVIMENTOALUGADO "
        lmSQL = lmSQL & " WHERE CDITEM = " & CStr(pcdItem)
        lmSQL = lmSQL & "   AND inTipoMovimento = 'I'"

        If Not supConsultaSQL(lmSQL, 0, glbDataBaseODBC, rs) Then

            GoTo supFechar

        Else

            ' Only the first returned row is read. After a successful load, ChMovimento holds the
            ' stored key, so Grava on this instance updates vlAReavaliar instead of inserting.
            If Not rs.EOF Then
                glfdsObservacao = rs("dsObservacao").Value
                glfcdMotivo = rs("cdMotivo").Value
                glfCdItem = rs("cdItem").Value
                glfCdLocalAnterior = rs("cdLocalAnterior").Value
                glfCdLocalAtual = rs("cdLocalAtual").Value
                glfChMovimento = rs("chMovimento").Value
                glfInEstorno = rs("INESTORNO").Value
                glfVlAReavaliar = rs("vlAReavaliar").Value

                ' DTESTORNO is the only column copied through CarregaDateToObject instead of a
                ' direct assignment.
                CarregaDateToObject(glfDtEstorno, rs("DTESTORNO").Value)

                glfInTipoMovimento = rs("inTipoMovimento").Value
                glfDtMovimento = rs("dtMovimento").Value
            End If

        End If

        InicializaMovimentoIngresso = True

' Shared exit for success, a failed query and the error handler. The handler reaches it after
' supTrataErro, with the return value still False.
supFechar:
        Exit Function

supErro:
        supTrataErro(Err, Nothing)
        GoTo supFechar

    End Function

End Class
