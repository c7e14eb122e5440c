' Keeps one MOVIMENTOCOMODATO row in private fields behind the IMovimento properties and moves it
' to and from the database. When the key is still 0, Grava takes the next key and builds an
' INSERT. Otherwise it builds an UPDATE of a subset of the columns. InicializaMovimentoIngresso
' fills the same fields from an item's row whose type is 'I', so loading, changing properties and
' then calling Grava rewrites that row. Both database methods report success through their Boolean
' result and pass exceptions to supTrataErro instead of raising them to the caller.
Imports System.Data.SqlClient
Imports SULibrary
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports [AS].Comum.modXLIB

Public Class clsMovimentoComodato
    Implements IMovimento
    ''' <summary>
    ''' Movement type code as stored; InicializaMovimentoIngresso only loads rows where it is 'I'.
    ''' </summary>
    Private glfInTipoMovimento As String
    Private glfCdItem As Integer
    Private glfDtMovimento As Date
    Private glfcdMotivo As Short
    Private glfdsObservacao As String
    Private glfVlAReavaliar As Double
    Private glfCdLocalAnterior As Integer
    Private glfCdLocalAtual As Integer
    ''' <summary>
    ''' Table key. A value of 0 means the movement is not yet saved: Grava then takes the INSERT
    ''' path and replaces the 0 with the new key.
    ''' </summary>
    Private glfChMovimento As Integer
    Private glfCdTpBaixa As Short
    Private glfChMovimentoContabilCP As Integer
    ''' <summary>
    ''' Held as Short even though InEstorno exposes a Boolean, so the value that reaches SQL is the
    ''' number, not True/False.
    ''' </summary>
    Private glfInEstorno As Short
    Private glfDtEstorno As Date
    Private glfChMovimentoContabilEstornoCP As Integer
    Private glfNrFundamentoLegal As Double
    Private glfChMovimentoReferencia As Integer
    Private glftpFundamento As Short
    Private glfAnoFundamento As Short
    Private glfdsFundamento As String
    ''' <summary>
    ''' Declared without a type, so it is Object. Only the Menu setter touches it.
    ''' </summary>
    Private glfMenu

    ''' <summary>
    ''' Sets text fields to empty and keys to 0 so a new instance goes down Grava's INSERT path.
    ''' Fields not listed here, such as cdItem, dtMovimento and vlAReavaliar, keep the language
    ''' defaults until set.
    ''' </summary>
    Public Sub New()
        glfInTipoMovimento = ""
        glfcdMotivo = 0
        glfdsObservacao = ""
        glfCdLocalAnterior = 0
        glfChMovimento = 0
        glfCdTpBaixa = 0
        glfInEstorno = 0
        ' Uses the OLE Automation base date literal as the empty reversal date instead of the Date
        ' default. Grava writes it unchanged on insert.
        glfDtEstorno = #12/30/1899#
        glfChMovimentoContabilEstornoCP = 0
        glfChMovimentoReferencia = 0
        glfdsFundamento = ""
    End Sub

#Region "Codigo Antigo"
    ''' <summary>
    ''' Only stores the value; there is no getter.
    ''' </summary>
    Public WriteOnly Property Menu() As Object Implements IMovimento.Menu
        Set(ByVal value As Object)
            glfMenu = value
        End Set
    End Property

    Public Property inTipoMovimento() As String Implements IMovimento.inTipoMovimento
        Get
            inTipoMovimento = glfInTipoMovimento
        End Get
        Set(ByVal vNewValue As String)
            glfInTipoMovimento = vNewValue
        End Set
    End Property

    Public Property CDItem() As Integer Implements IMovimento.CDItem
        Get
            CDItem = glfCdItem
        End Get
        Set(ByVal vNewValue As Integer)
            glfCdItem = vNewValue
        End Set
    End Property
    Public Property DtMovimento() As Date Implements IMovimento.DtMovimento
        Get
            DtMovimento = glfDtMovimento
        End Get
        Set(ByVal vNewValue As Date)
            glfDtMovimento = vNewValue
        End Set
    End Property
    Public Property cdMotivo() As Short Implements IMovimento.cdMotivo
        Get
            cdMotivo = glfcdMotivo
        End Get
        Set(ByVal vNewValue As Short)
            glfcdMotivo = vNewValue
        End Set
    End Property
    Public Property dsObservacao() As String Implements IMovimento.dsObservacao
        Get
            dsObservacao = glfdsObservacao
        End Get
        Set(ByVal vNewValue As String)
            glfdsObservacao = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' Reads 0 and discards assigned values, because the column is neither written by Grava nor
    ''' read by InicializaMovimentoIngresso. cdTipoModalidade, dtAnoProcesso, nrProcesso, cdUsuario,
    ''' cdLocalReduzido and VALORALIENACAO behave the same way.
    ''' </summary>
    Public Property vlAnterior() As Double Implements IMovimento.vlAnterior
        Get
            vlAnterior = 0
        End Get
        Set(ByVal vNewValue As Double)
        End Set
    End Property
    Public Property vlAReavaliar() As Double Implements IMovimento.vlAReavaliar
        Get
            vlAReavaliar = glfVlAReavaliar
        End Get
        Set(ByVal vNewValue As Double)
            glfVlAReavaliar = vNewValue
        End Set
    End Property
    Public Property cdLocalAnterior() As Integer Implements IMovimento.cdLocalAnterior
        Get
            cdLocalAnterior = glfCdLocalAnterior
        End Get
        Set(ByVal vNewValue As Integer)
            glfCdLocalAnterior = vNewValue
        End Set
    End Property
    Public Property CdLocalAtual() As Integer Implements IMovimento.CdLocalAtual
        Get
            CdLocalAtual = glfCdLocalAtual
        End Get
        Set(ByVal vNewValue As Integer)
            glfCdLocalAtual = vNewValue
        End Set
    End Property
    Public Property ChMovimento() As Integer Implements IMovimento.ChMovimento
        Get
            ChMovimento = glfChMovimento
        End Get
        Set(ByVal vNewValue As Integer)
            glfChMovimento = vNewValue
        End Set
    End Property
    Public Property cdTipoModalidade() As Short Implements IMovimento.cdTipoModalidade
        Get
            cdTipoModalidade = 0
        End Get
        Set(ByVal vNewValue As Short)
        End Set
    End Property
    Public Property dtAnoProcesso() As Short Implements IMovimento.dtAnoProcesso
        Get
            dtAnoProcesso = 0
        End Get
        Set(ByVal vNewValue As Short)
        End Set
    End Property
    Public Property nrProcesso() As Integer Implements IMovimento.nrProcesso
        Get
            nrProcesso = 0
        End Get
        Set(ByVal vNewValue As Integer)
        End Set
    End Property
    Public Property cdUsuario() As Short Implements IMovimento.cdUsuario
        Get
            cdUsuario = 0
        End Get
        Set(ByVal vNewValue As Short)
        End Set
    End Property
    Public Property cdLocalReduzido() As Integer Implements IMovimento.cdLocalReduzido
        Get
            cdLocalReduzido = 0
        End Get
        Set(ByVal vNewValue As Integer)
        End Set
    End Property
    Public Property CdTpBaixa() As Short Implements IMovimento.CdTpBaixa
        Get
            CdTpBaixa = glfCdTpBaixa
        End Get
        Set(ByVal vNewValue As Short)
            glfCdTpBaixa = vNewValue
        End Set
    End Property
    Public Property NrFundamentoLegal() As Double Implements IMovimento.NrFundamentoLegal
        Get
            NrFundamentoLegal = glfNrFundamentoLegal
        End Get
        Set(ByVal vNewValue As Double)
            glfNrFundamentoLegal = vNewValue
        End Set
    End Property
    Public Property ChMovimentoContabilCP() As Integer Implements IMovimento.ChMovimentoContabilCP
        Get
            ChMovimentoContabilCP = glfChMovimentoContabilCP
        End Get
        Set(ByVal vNewValue As Integer)
            glfChMovimentoContabilCP = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' Converts between Boolean and the Short field. Setting True stores -1 and False stores 0;
    ''' reading gives True for any nonzero value, so a 1 loaded from the table reads back as True.
    ''' </summary>
    Public Property InEstorno() As Boolean Implements IMovimento.InEstorno
        Get
            InEstorno = glfInEstorno
        End Get
        Set(ByVal vNewValue As Boolean)
            glfInEstorno = vNewValue
        End Set
    End Property
    Public Property DtEstorno() As Date Implements IMovimento.DtEstorno
        Get
            DtEstorno = glfDtEstorno
        End Get
        Set(ByVal vNewValue As Date)
            glfDtEstorno = vNewValue
        End Set
    End Property
    Public Property ChMovimentoContabilEstornoCP() As Integer Implements IMovimento.ChMovimentoContabilEstornoCP
        Get
            ChMovimentoContabilEstornoCP = glfChMovimentoContabilEstornoCP
        End Get
        Set(ByVal vNewValue As Integer)
            glfChMovimentoContabilEstornoCP = vNewValue
        End Set
    End Property
    Public Property ChMovimentoReferencia() As Integer Implements IMovimento.ChMovimentoReferencia
        Get
            ChMovimentoReferencia = glfChMovimentoReferencia
        End Get
        Set(ByVal vNewValue As Integer)
            glfChMovimentoReferencia = vNewValue
        End Set
    End Property
    Public Property tpFundamento() As Short Implements IMovimento.tpFundamento
        Get
            tpFundamento = glftpFundamento
        End Get
        Set(ByVal vNewValue As Short)
            glftpFundamento = vNewValue
        End Set
    End Property
    Public Property AnoFundamento() As Short Implements IMovimento.AnoFundamento
        Get
            AnoFundamento = glfAnoFundamento
        End Get
        Set(ByVal vNewValue As Short)
            glfAnoFundamento = vNewValue
        End Set
    End Property
    Public Property dsFundamento() As String Implements IMovimento.dsFundamento
        Get
            dsFundamento = glfdsFundamento
        End Get
        Set(ByVal vNewValue As String)
            glfdsFundamento = vNewValue
        End Set
    End Property
    Public Property VALORALIENACAO() As Double Implements IMovimento.VALORALIENACAO
        Get
            VALORALIENACAO = 0
        End Get
        Set(ByVal vNewValue As Double)
        End Set
    End Property
#End Region
    ''' <summary>
    ''' Returns True only when the INSERT or UPDATE ran. A failed statement jumps to the label with
    ''' False, and an exception goes to supTrataErro and also ends with False.
    ''' </summary>
    Public Function Grava() As Boolean Implements IMovimento.Grava
        Dim vRetorno As Boolean = False
        Dim SQL As String = ""         'Agrega os comandos SQL

        Try
            SQL = vbNullString
            If glfChMovimento = 0 Then
                ' The new key is stored in the field before the statement is built, because the
                ' VALUES list reads it back through the ChMovimento property and callers can read
                ' it after Grava returns.
                glfChMovimento = funProcuraProximoMvt("MOVIMENTOCOMODATO", "chMovimento", False)
                SQL = SQL & " INSERT INTO MOVIMENTOCOMODATO("
                SQL = SQL & " inTipoMovimento,"
                SQL = SQL & " cdItem,"
                SQL = SQL & " dtMovimento,"
                SQL = SQL & " cdMotivo,"
                SQL = SQL & " dsObservacao,"
                SQL = SQL & " vlAReavaliar,"
                SQL = SQL & " cdLocalAnterior,"
                SQL = SQL & " cdLocalAtual,"
                SQL = SQL & " chMovimento,"
                SQL = SQL & " CdTpBaixa,"
                SQL = SQL & " ChMovimentoContabilCP,"
                SQL = SQL & " InEstorno,"
                SQL = SQL & " DtEstorno,"
                SQL = SQL & " ChMovimentoContabilEstornoCP,"
                SQL = SQL & " NrFundamentoLegal,"
                SQL = SQL & " ChMovimentoReferencia,"
                SQL = SQL & " tpFundamento,"
                SQL = SQL & " AnoFundamento,"
                SQL = SQL & " dsFundamento)"
                SQL = SQL & " VALUES ("
                ' Text, date and decimal values go through fugAjustaCampoSQL with their container
                ' type for SQL formatting. Integer codes are concatenated as plain digits.
                SQL = SQL & fugAjustaCampoSQL(glfInTipoMovimento, enuContainerDataType.cdtTexto, False) & ","
                SQL = SQL & CDItem & ","
                SQL = SQL & fugAjustaCampoSQL(DtMovimento, enuContainerDataType.cdtData, False) & ","
                SQL = SQL & cdMotivo & ","
                SQL = SQL & fugAjustaCampoSQL(dsObservacao, enuContainerDataType.cdtTexto, False) & ","
                SQL = SQL & fugAjustaCampoSQL(vlAReavaliar, enuContainerDataType.cdtNumerico, False) & ","
                SQL = SQL & cdLocalAnterior & ","
                SQL = SQL & CdLocalAtual & ","
                SQL = SQL & ChMovimento & ","
                SQL = SQL & CdTpBaixa & ","
                SQL = SQL & ChMovimentoContabilCP & ","
                ' Passes the Short field, not the Boolean property, so the stored number keeps its
                ' sign, for example -1 after InEstorno = True.
                SQL = SQL & fugAjustaCampoSQL(glfInEstorno, enuContainerDataType.cdtInteiro, False) & ","
                SQL = SQL & fugAjustaCampoSQL(DtEstorno, enuContainerDataType.cdtData, False) & ","
                SQL = SQL & ChMovimentoContabilEstornoCP & ","
                SQL = SQL & fugAjustaCampoSQL(NrFundamentoLegal, enuContainerDataType.cdtNumerico, False) & ","
                SQL = SQL & ChMovimentoReferencia & ","
                SQL = SQL & tpFundamento & ","
                SQL = SQL & AnoFundamento & ","
                SQL = SQL & fugAjustaCampoSQL(dsFundamento, enuContainerDataType.cdtTexto, False) & ")"
                ' On failure, GoTo leaves the Try block with vRetorno still False.
                If Not supExecutaSQL(SQL, 0, Nothing) Then GoTo Trata_Erro
            Else
                ' Rewrites only type, item, reason, note, key, accounting key and legal-basis
                ' fields. Dates, value, locations, write-off type and reversal data keep whatever
                ' the INSERT stored.
                SQL = SQL & " UPDATE MOVIMENTOCOMODATO SET"
                SQL = SQL & " inTipoMovimento = " & fugAjustaCampoSQL(glfInTipoMovimento, enuContainerDataType.cdtTexto, False) & ","
                SQL = SQL & " cdItem = " & CDItem & ","
                SQL = SQL & " cdMotivo = " & cdMotivo & ","
                SQL = SQL & " dsObservacao = " & fugAjustaCampoSQL(dsObservacao, enuContainerDataType.cdtTexto, False) & ","
                ' Sets the key to its own value; the row itself is chosen by the WHERE clause on
                ' that same key.
                SQL = SQL & " chMovimento = " & ChMovimento & ","
                SQL = SQL & " chMovimentoContabilCP = " & ChMovimentoContabilCP & ","
                SQL = SQL & " NrFundamentoLegal = " & fugAjustaCampoSQL(NrFundamentoLegal, enuContainerDataType.cdtNumerico, False) & ","
                SQL = SQL & " tpFundamento = " & tpFundamento & ","
                SQL = SQL & " AnoFundamento = " & AnoFundamento & ","
                ' Left keeps at most 50 characters: a 60-character basis text is stored as its
                ' first 50, and a shorter one is stored whole.
                SQL = SQL & " dsFundamento = " & fugAjustaCampoSQL(Left(dsFundamento, 50), enuContainerDataType.cdtTexto, False)
                SQL = SQL & " WHERE chMovimento  = " & ChMovimento
                If Not supExecutaSQL(SQL, 0, Nothing) Then GoTo Trata_Erro
            End If

            vRetorno = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
' Reached both by GoTo on a failed statement and by falling out of Try/Catch, so this is the
' single point that returns vRetorno.
Trata_Erro:
        Grava = vRetorno
    End Function

    ''' <summary>
    ''' Loads item pcdItem's 'I' movement into the fields. True means the query ran, not that a row
    ''' was found; with no match every field keeps its earlier value.
    ''' </summary>
    Public Function InicializaMovimentoIngresso(ByVal pcdItem As Integer) As Boolean Implements IMovimento.InicializaMovimentoIngresso
        Dim rst As DAORecordset = Nothing

        Dim vRetorno As Boolean = False
        ' Starts as Nothing; VB string concatenation treats Nothing as empty, so the first append
        ' yields plain text.
        Dim SQL As String = Nothing

        Try
            SQL = SQL & "SELECT "
            SQL = SQL & "dsObservacao,"
            SQL = SQL & "cdMotivo,"
            SQL = SQL & "CdTpBaixa,"
            SQL = SQL & "InEstorno,"
            SQL = SQL & "tpFundamento,"
            SQL = SQL & "AnoFundamento,"
            SQL = SQL & "cdItem,"

            SQL = SQL & "cdLocalAnterior,"
            SQL = SQL & "cdLocalAtual,"
            SQL = SQL & "chMovimento,"
            SQL = SQL & "ChMovimentoContabilCP,"
            SQL = SQL & "ChMovimentoContabilEstornoCP,"
            SQL = SQL & "ChMovimentoReferencia,"

            SQL = SQL & "NrFundamentoLegal,"
            SQL = SQL & "vlAReavaliar,"

            SQL = SQL & "dtMovimento,"
            SQL = SQL & "DtEstorno,"

            SQL = SQL & "inTipoMovimento,"
            SQL = SQL & "dsFundamento"
            SQL = SQL & "  FROM MOVIMENTOCOMODATO "
            ' pcdItem is an Integer, so only digits are appended to the filter.
            SQL = SQL & " WHERE cdItem = " & pcdItem
            SQL = SQL & "   AND inTipoMovimento = 'I'" 'Ingresso

            ' Queries through the global glbDataBaseODBC connection. If the query fails, control
            ' goes to the label and the method returns False.
            If Not supConsultaSQL(SQL, 0, glbDataBaseODBC, rst) Then GoTo Trata_Erro
            ' If the item has more than one 'I' movement, only the first row returned is read.
            If Not rst.EOF Then
                glfInTipoMovimento = rst("inTipoMovimento").Value
                glfCdItem = rst("cdItem").Value
                glfDtMovimento = VB6Methods.CDate6(rst("dtMovimento").Value)
                glfcdMotivo = rst("cdMotivo").Value
                glfdsObservacao = rst("dsObservacao").Value
                ' Decimal columns pass through CDec and are then widened into the Double fields.
                glfVlAReavaliar = CDec(rst("vlAReavaliar").Value)
                ' cdLocalAnterior is the only column tested for NULL here; a NULL becomes 0, the
                ' same value the constructor gives a new movement.
                If IsNull(rst("CdLocalAnterior").Value) Then
                    glfCdLocalAnterior = 0
                Else
                    glfCdLocalAnterior = rst("cdLocalAnterior").Value
                End If
                glfCdLocalAtual = rst("cdLocalAtual").Value
                glfChMovimento = rst("chMovimento").Value
                glfCdTpBaixa = rst("CdTpBaixa").Value
                glfChMovimentoContabilCP = rst("ChMovimentoContabilCP").Value
                glfInEstorno = rst("InEstorno").Value
                CarregaDateToObject(glfDtEstorno, rst("DtEstorno").Value)
                glfChMovimentoContabilEstornoCP = rst("ChMovimentoContabilEstornoCP").Value
                glfNrFundamentoLegal = CDec(rst("NrFundamentoLegal").Value)
                glfChMovimentoReferencia = rst("ChMovimentoReferencia").Value
                glftpFundamento = rst("tpFundamento").Value
                glfAnoFundamento = rst("AnoFundamento").Value
                glfdsFundamento = rst("dsFundamento").Value
            End If


            vRetorno = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
Trata_Erro:
        InicializaMovimentoIngresso = vRetorno

    End Function
End Class
