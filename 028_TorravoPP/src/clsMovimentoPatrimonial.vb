' Represents one row of the MOVIMENTO table for an asset item, keeping every column in a private
' field that the IMovimento properties expose. InicializaMovimentoIngresso fills those fields from
' the item's row whose inTipoMovimento is 'I'. Grava writes the fields back. When chMovimento is
' zero, Grava takes a new key and INSERTs every column; when it is nonzero, Grava UPDATEs only the
' observation, the legal-basis columns, vlAReavaliar and ChMovimentoContabilCP. Loading a row
' first therefore makes the next Grava an update of that row. Both methods return a Boolean and
' pass any exception to modRotinas.supTrataErro instead of rethrowing it.
Imports SULibrary.modSUSQL
Imports SULibrary.modXLIB
Imports [AS].Comum

Public Class clsMovimentoPatrimonial
    Implements IMovimento

    ''' <summary>
    ''' Movement type code. Grava compares it with "B" to decide whether CdTpBaixa is written, and
    ''' the loader reads only rows where it is 'I'.
    ''' </summary>
    Private glfInTipoMovimento As String = ""
    ''' <summary>
    ''' Only the observation, the legal-basis fields, vlAReavaliar and ChMovimentoContabilCP reach
    ''' an existing row through Grava's UPDATE. Every other field here is written once, by the
    ''' INSERT.
    ''' </summary>
    Private glfCdItem As Integer
    Private glfDtMovimento As Date
    Private glfcdMotivo As Short = 0
    Private glfdsObservacao As String = ""
    Private glfVlAnterior As Double = 0
    Private glfVlAReavaliar As Double
    Private glfCdLocalAnterior As Integer = 0
    Private glfCdLocalAtual As Integer
    ''' <summary>
    ''' Zero marks a movement not yet stored. Grava puts a fresh key here before inserting, so after
    ''' a Grava call, or a load that finds a row, the next Grava takes the UPDATE branch for this
    ''' key.
    ''' </summary>
    Private glfChMovimento As Integer = 0
    Private glfCdTipoModalidade As Short = 0
    Private glfDtAnoProcesso As Short = 0
    Private glfNrProcesso As Integer = 0
    Private glfCdUsuario As Short = 0
    Private glfcdLocalReduzido As Integer = 0
    ''' <summary>
    ''' Stored only when the movement type is "B". For any other type the INSERT writes 0, whatever
    ''' this field holds.
    ''' </summary>
    Private glfCdTpBaixa As Short = 0
    Private glfNrFundamentoLegal As Double
    Private glfChMovimentoContabilCP As Integer
    Private glfInEstorno As Boolean = False
    ''' <summary>
    ''' Default reversal date. The INSERT always writes DtEstorno, so this value is stored whenever
    ''' no date was assigned.
    ''' </summary>
    Private glfDtEstorno As Date = #12/30/1899#
    Private glfChMovimentoContabilEstornoCP As Integer = 0
    Private glfChMovimentoReferencia As Integer
    Private glftpFundamento As Short
    Private glfAnoFundamento As Short
    ''' <summary>
    ''' The INSERT writes only the first 50 characters, so a 60-character text loses its last 10.
    ''' The UPDATE writes the full text.
    ''' </summary>
    Private glfdsFundamento As String = ""
    ''' <summary>
    ''' On INSERT, zero or a negative amount is written as SQL NULL. The UPDATE leaves this column
    ''' alone.
    ''' </summary>
    Private glfVALORALIENACAO As Double = 0
    ''' <summary>
    ''' Set through the write-only Menu property; no method shown reads it.
    ''' </summary>
    Private glfMenu As Object

    Public WriteOnly Property Menu() As Object Implements IMovimento.Menu
        Set(ByVal value As Object)
            glfMenu = value
        End Set
    End Property


    Public Property inTipoMovimento() As String Implements IMovimento.inTipoMovimento
        Get
            inTipoMovimento = glfInTipoMovimento
        End Get
        Set(ByVal value As String)
            glfInTipoMovimento = value
        End Set
    End Property

    Public Property CDItem() As Integer Implements IMovimento.CDItem
        Get
            CDItem = glfCdItem
        End Get
        Set(ByVal value As Integer)
            glfCdItem = value
        End Set
    End Property

    ''' <summary>
    ''' Insert-only column: once the row exists, changing this property has no effect on the table
    ''' through Grava.
    ''' </summary>
    Public Property DtMovimento() As Date Implements IMovimento.DtMovimento
        Get
            DtMovimento = glfDtMovimento
        End Get
        Set(ByVal value As Date)
            glfDtMovimento = value
        End Set
    End Property

    Public Property cdMotivo() As Short Implements IMovimento.cdMotivo
        Get
            cdMotivo = glfcdMotivo
        End Get
        Set(ByVal value As Short)
            glfcdMotivo = value
        End Set
    End Property

    Public Property dsObservacao() As String Implements IMovimento.dsObservacao
        Get
            dsObservacao = glfdsObservacao
        End Get
        Set(ByVal value As String)
            glfdsObservacao = value
        End Set
    End Property

    Public Property vlAnterior() As Double Implements IMovimento.vlAnterior
        Get
            vlAnterior = glfVlAnterior
        End Get
        Set(ByVal value As Double)
            glfVlAnterior = value
        End Set
    End Property

    ''' <summary>
    ''' One of the few values the UPDATE writes, so a revaluation amount can be changed on a stored
    ''' movement.
    ''' </summary>
    Public Property vlAReavaliar() As Double Implements IMovimento.vlAReavaliar
        Get
            vlAReavaliar = glfVlAReavaliar
        End Get
        Set(ByVal value As Double)
            glfVlAReavaliar = value
        End Set
    End Property

    Public Property cdLocalAnterior() As Integer Implements IMovimento.cdLocalAnterior
        Get
            cdLocalAnterior = glfCdLocalAnterior
        End Get
        Set(ByVal value As Integer)
            glfCdLocalAnterior = value
        End Set
    End Property

    Public Property CdLocalAtual() As Integer Implements IMovimento.CdLocalAtual
        Get
            CdLocalAtual = glfCdLocalAtual
        End Get
        Set(ByVal value As Integer)
            glfCdLocalAtual = value
        End Set
    End Property

    ''' <summary>
    ''' A nonzero key set here before Grava selects the UPDATE for that key. Setting it to 0 makes
    ''' Grava insert a new row under a new key.
    ''' </summary>
    Public Property ChMovimento() As Integer Implements IMovimento.ChMovimento
        Get
            ChMovimento = glfChMovimento
        End Get
        Set(ByVal value As Integer)
            glfChMovimento = value
        End Set
    End Property

    Public Property cdTipoModalidade() As Short Implements IMovimento.cdTipoModalidade
        Get
            cdTipoModalidade = glfCdTipoModalidade
        End Get
        Set(ByVal value As Short)
            glfCdTipoModalidade = value
        End Set
    End Property

    Public Property dtAnoProcesso() As Short Implements IMovimento.dtAnoProcesso
        Get
            dtAnoProcesso = glfDtAnoProcesso
        End Get

        Set(ByVal value As Short)
            glfDtAnoProcesso = value
        End Set
    End Property

    Public Property nrProcesso() As Integer Implements IMovimento.nrProcesso
        Get
            nrProcesso = glfNrProcesso
        End Get

        Set(ByVal value As Integer)
            glfNrProcesso = value
        End Set
    End Property

    Public Property cdUsuario() As Short Implements IMovimento.cdUsuario
        Get
            cdUsuario = glfCdUsuario
        End Get
        Set(ByVal value As Short)
            glfCdUsuario = value
        End Set
    End Property

    Public Property cdLocalReduzido() As Integer Implements IMovimento.cdLocalReduzido
        Get
            cdLocalReduzido = glfcdLocalReduzido
        End Get
        Set(ByVal value As Integer)
            glfcdLocalReduzido = value
        End Set
    End Property

    Public Property CdTpBaixa() As Short Implements IMovimento.CdTpBaixa
        Get
            CdTpBaixa = glfCdTpBaixa
        End Get
        Set(ByVal value As Short)
            glfCdTpBaixa = value
        End Set
    End Property

    Public Property NrFundamentoLegal() As Double Implements IMovimento.NrFundamentoLegal
        Get
            NrFundamentoLegal = glfNrFundamentoLegal
        End Get
        Set(ByVal value As Double)
            glfNrFundamentoLegal = value
        End Set
    End Property

    Public Property ChMovimentoContabilCP() As Integer Implements IMovimento.ChMovimentoContabilCP
        Get
            ChMovimentoContabilCP = glfChMovimentoContabilCP
        End Get
        Set(ByVal value As Integer)
            glfChMovimentoContabilCP = value
        End Set
    End Property

    Public Property InEstorno() As Boolean Implements IMovimento.InEstorno
        Get
            InEstorno = glfInEstorno
        End Get

        Set(ByVal value As Boolean)
            glfInEstorno = value
        End Set
    End Property

    Public Property DtEstorno() As Date Implements IMovimento.DtEstorno
        Get
            DtEstorno = glfDtEstorno
        End Get
        Set(ByVal value As Date)
            glfDtEstorno = value
        End Set
    End Property

    Public Property ChMovimentoContabilEstornoCP() As Integer Implements IMovimento.ChMovimentoContabilEstornoCP
        Get
            ChMovimentoContabilEstornoCP = glfChMovimentoContabilEstornoCP
        End Get
        Set(ByVal value As Integer)
            glfChMovimentoContabilEstornoCP = value
        End Set
    End Property

    Public Property ChMovimentoReferencia() As Integer Implements IMovimento.ChMovimentoReferencia
        Get
            ChMovimentoReferencia = glfChMovimentoReferencia
        End Get
        Set(ByVal value As Integer)
            glfChMovimentoReferencia = value
        End Set
    End Property

    Public Property tpFundamento() As Short Implements IMovimento.tpFundamento
        Get
            tpFundamento = glftpFundamento
        End Get
        Set(ByVal value As Short)
            glftpFundamento = value
        End Set
    End Property

    Public Property AnoFundamento() As Short Implements IMovimento.AnoFundamento
        Get
            AnoFundamento = glfAnoFundamento
        End Get
        Set(ByVal value As Short)
            glfAnoFundamento = value
        End Set
    End Property

    Public Property dsFundamento() As String Implements IMovimento.dsFundamento
        Get
            dsFundamento = glfdsFundamento
        End Get
        Set(ByVal value As String)
            glfdsFundamento = value
        End Set
    End Property

    Public Property VALORALIENACAO() As Double Implements IMovimento.VALORALIENACAO
        Get
            VALORALIENACAO = glfVALORALIENACAO
        End Get
        Set(ByVal value As Double)
            glfVALORALIENACAO = value
        End Set
    End Property

    ''' <summary>
    ''' Returns True only when the SQL statement ran. A failed statement returns the implicit
    ''' default False, and an exception goes to supTrataErro and also yields False. Values are
    ''' concatenated into the SQL text: strings, dates, doubles and booleans go through
    ''' fugAjustaCampoSQL, and integer codes are appended as they are.
    ''' </summary>
    Public Function Grava() As Boolean Implements IMovimento.Grava

        ' Stays False unless every step in the Try finishes.
        Dim lcret As Boolean = False
        Dim lcSQL As String = ""

        Try

            If glfChMovimento = 0 Then

                ' The key comes from funProcuraProximoMvt for MOVIMENTO.chMovimento. It is stored
                ' in the field before the statement runs, so after a successful save the caller
                ' can read the new key through ChMovimento.
                glfChMovimento = funProcuraProximoMvt("MOVIMENTO", "chMovimento", False)

                ' Setting the variable to Nothing and then concatenating starts from an empty
                ' text, because & treats Nothing as "".
                lcSQL = Nothing
                lcSQL = lcSQL & " INSERT INTO MOVIMENTO("
                lcSQL = lcSQL & " inTipoMovimento,"
                lcSQL = lcSQL & " cdItem,"
                lcSQL = lcSQL & " dtMovimento,"
                lcSQL = lcSQL & " cdMotivo,"
                lcSQL = lcSQL & " dsObservacao,"
                lcSQL = lcSQL & " vlAnterior,"
                lcSQL = lcSQL & " vlAReavaliar,"
                lcSQL = lcSQL & " cdLocalAnterior,"
                lcSQL = lcSQL & " cdLocalAtual,"
                lcSQL = lcSQL & " chMovimento,"
                lcSQL = lcSQL & " cdTipoModalidade,"
                lcSQL = lcSQL & " dtAnoProcesso,"
                lcSQL = lcSQL & " nrProcesso,"
                lcSQL = lcSQL & " cdUsuario,"
                lcSQL = lcSQL & " cdLocalReduzido,"
                lcSQL = lcSQL & " CdTpBaixa,"
                lcSQL = lcSQL & " NrFundamentoLegal,"
                lcSQL = lcSQL & " ChMovimentoContabilCP,"
                lcSQL = lcSQL & " InEstorno,"
                lcSQL = lcSQL & " DtEstorno,"
                lcSQL = lcSQL & " ChMovimentoContabilEstornoCP,"
                lcSQL = lcSQL & " ChMovimentoReferencia,"
                lcSQL = lcSQL & " tpFundamento,"
                lcSQL = lcSQL & " AnoFundamento,"
                lcSQL = lcSQL & " dsFundamento,"
                lcSQL = lcSQL & " VALOR_ALIENACAO)"
                lcSQL = lcSQL & " VALUES ("
                ' The VALUES list must follow the column list above, one line per column. A new
                ' column has to be added to both lists at the same position.
                lcSQL = lcSQL & fugAjustaCampoSQL(glfInTipoMovimento, LEDataString, False) & ","
                lcSQL = lcSQL & glfCdItem & ","
                lcSQL = lcSQL & fugAjustaCampoSQL(glfDtMovimento, LEDataDate, False) & ","
                lcSQL = lcSQL & glfcdMotivo & ","
                lcSQL = lcSQL & fugAjustaCampoSQL(glfdsObservacao, LEDataString, False) & ","
                lcSQL = lcSQL & fugAjustaCampoSQL(glfVlAnterior, LEDataDouble, False) & ","
                lcSQL = lcSQL & fugAjustaCampoSQL(glfVlAReavaliar, LEDataDouble, False) & ","
                lcSQL = lcSQL & glfCdLocalAnterior & ","
                lcSQL = lcSQL & glfCdLocalAtual & ","
                lcSQL = lcSQL & glfChMovimento & ","
                lcSQL = lcSQL & glfCdTipoModalidade & ","
                ' dtAnoProcesso is the only value here passed to fugAjustaCampoSQL with True as
                ' the third argument.
                lcSQL = lcSQL & fugAjustaCampoSQL(glfDtAnoProcesso, LEDataInteger, True) & ","
                lcSQL = lcSQL & glfNrProcesso & ","
                lcSQL = lcSQL & glfCdUsuario & ","
                lcSQL = lcSQL & glfcdLocalReduzido & ","
                ' Example: type "B" with CdTpBaixa 3 writes 3, while type "I" with the same 3
                ' writes 0.
                If glfInTipoMovimento = "B" Then
                    lcSQL = lcSQL & glfCdTpBaixa
                Else
                    lcSQL = lcSQL & "0"
                End If
                lcSQL = lcSQL & ","
                lcSQL = lcSQL & fugAjustaCampoSQL(glfNrFundamentoLegal, LEDataDouble, False) & ","
                lcSQL = lcSQL & glfChMovimentoContabilCP & ","
                lcSQL = lcSQL & fugAjustaCampoSQL(glfInEstorno, LEDataBoolean, False) & ","
                lcSQL = lcSQL & fugAjustaCampoSQL(glfDtEstorno, LEDataDate, False) & ","
                lcSQL = lcSQL & glfChMovimentoContabilEstornoCP & ","
                lcSQL = lcSQL & glfChMovimentoReferencia & ","
                lcSQL = lcSQL & glftpFundamento & ","
                lcSQL = lcSQL & glfAnoFundamento & ","
                lcSQL = lcSQL & fugAjustaCampoSQL(Left(glfdsFundamento, 50), LEDataString, False) & ","
                ' Example: 1500.5 is formatted by fugAjustaCampoSQL as a double, while 0 or -10
                ' writes NULL and leaves the column empty.
                lcSQL = lcSQL & If(glfVALORALIENACAO > 0, fugAjustaCampoSQL(glfVALORALIENACAO, LEDataDouble, False), "NULL") & ")"

                ' Exit Function here returns False, because Grava has not been assigned yet.
                If supExecutaSQL(lcSQL, 0, Nothing) = False Then
                    Exit Function
                End If
            Else
                ' Only these seven columns change on a stored row. Type, item, dates, locations,
                ' vlAnterior, the process fields and the reversal fields keep their stored values.
                ' The WHERE matches on the key alone.
                lcSQL = Nothing
                lcSQL = lcSQL & " UPDATE MOVIMENTO SET"
                lcSQL = lcSQL & " dsObservacao = " & fugAjustaCampoSQL(glfdsObservacao, LEDataString, False) & ","
                ' Unlike in the INSERT, the legal-basis number is appended directly instead of
                ' going through fugAjustaCampoSQL.
                lcSQL = lcSQL & " nrFundamentoLegal = " & glfNrFundamentoLegal & ","
                lcSQL = lcSQL & " tpFundamento = " & glftpFundamento & ","
                lcSQL = lcSQL & " AnoFundamento = " & glfAnoFundamento & ","
                ' Here dsFundamento is written in full, without the 50-character cut the INSERT
                ' applies.
                lcSQL = lcSQL & " dsFundamento = " & fugAjustaCampoSQL(glfdsFundamento, LEDataString, False) & ","
                lcSQL = lcSQL & " vlAReavaliar = " & fugAjustaCampoSQL(glfVlAReavaliar, LEDataDouble, False) & ","
                lcSQL = lcSQL & " ChMovimentoContabilCP = " & glfChMovimentoContabilCP
                lcSQL = lcSQL & " WHERE chMovimento  = " & glfChMovimento
                If supExecutaSQL(lcSQL, 0, Nothing) = False Then
                    Exit Function
                End If
            End If

            ' Reached only after the executed statement returned True.
            lcret = True

        Catch ex As Exception
            ' The error is passed to supTrataErro as the Err object rather than ex. lcret keeps
            ' False.
            modRotinas.supTrataErro(Err, Nothing)
        End Try

        Grava = lcret

    End Function

    ''' <summary>
    ''' Loads the item's movement whose inTipoMovimento is 'I' into this object. Returns True
    ''' whenever the query ran, whether or not a row was found. With no row, the fields keep their
    ''' earlier values, so the result alone does not show whether a row existed. If several rows
    ''' match, only the current, first record is read.
    ''' </summary>
    Public Function InicializaMovimentoIngresso(ByVal pcdItem As Integer) As Boolean Implements IMovimento.InicializaMovimentoIngresso

        Dim lcret As Boolean = False
        Dim lcSQL As String
        Dim lcrs As VBLibrary.DAORecordset

        Try

            lcSQL = Nothing
            lcSQL = lcSQL & "SELECT "
            lcSQL = lcSQL & "dsObservacao,"
            lcSQL = lcSQL & "cdMotivo,"
            lcSQL = lcSQL & "cdTipoModalidade,"
            lcSQL = lcSQL & "dtAnoProcesso,"
            lcSQL = lcSQL & "cdUsuario,"
            lcSQL = lcSQL & "CdTpBaixa,"
            lcSQL = lcSQL & "InEstorno,"
            lcSQL = lcSQL & "tpFundamento,"
            lcSQL = lcSQL & "AnoFundamento,"
            lcSQL = lcSQL & "cdItem,"
            lcSQL = lcSQL & "cdLocalAnterior,"
            lcSQL = lcSQL & "cdLocalAtual,"
            lcSQL = lcSQL & "chMovimento,"
            lcSQL = lcSQL & "nrProcesso,"
            lcSQL = lcSQL & "cdLocalReduzido,"
            lcSQL = lcSQL & "ChMovimentoContabilCP,"
            lcSQL = lcSQL & "ChMovimentoContabilEstornoCP,"
            lcSQL = lcSQL & "ChMovimentoReferencia,"
            lcSQL = lcSQL & "vlAnterior,"
            lcSQL = lcSQL & "vlAReavaliar,"
            lcSQL = lcSQL & "VALOR_ALIENACAO,"
            lcSQL = lcSQL & "dtMovimento,"
            lcSQL = lcSQL & "DtEstorno,"
            lcSQL = lcSQL & "NrFundamentoLegal,"
            lcSQL = lcSQL & "inTipoMovimento,"
            lcSQL = lcSQL & "dsFundamento"
            lcSQL = lcSQL & "  FROM MOVIMENTO "
            ' The item code is numeric and appended directly, and the 'I' filter is fixed in the
            ' text.
            lcSQL = lcSQL & " WHERE cdItem = " & pcdItem
            lcSQL = lcSQL & "   AND inTipoMovimento = 'I'"

            ' A failed query exits with False before the recordset is touched.
            If supConsultaSQL(lcSQL, 0, glbDataBaseODBC, lcrs) = False Then
                Exit Function
            End If

            ' EOF means no matching row. The fields stay unchanged and the method still returns
            ' True.
            If lcrs.EOF = False Then
                ' inTipoMovimento, cdItem, chMovimento and InEstorno are assigned straight from
                ' Value. All other columns go through the Carrega helper that matches the field's
                ' type.
                glfInTipoMovimento = lcrs("inTipoMovimento").Value
                glfCdItem = lcrs("cdItem").Value
                CarregaDateToObject(glfDtMovimento, lcrs("dtMovimento").Value)
                CarregaIntToObject(glfcdMotivo, lcrs("cdMotivo").Value)
                CarregaStringToObject(glfdsObservacao, lcrs("dsObservacao").Value)
                CarregaDoubleToObject(glfVlAnterior, lcrs("vlAnterior").Value)
                CarregaDoubleToObject(glfVlAReavaliar, lcrs("vlAReavaliar").Value)
                CarregaLongToObject(glfCdLocalAnterior, lcrs("cdLocalAnterior").Value)
                CarregaLongToObject(glfCdLocalAtual, lcrs("cdLocalAtual").Value)
                ' Loading a nonzero key here makes the next Grava update this row instead of
                ' inserting a new one.
                glfChMovimento = lcrs("chMovimento").Value
                CarregaIntToObject(glfCdTipoModalidade, lcrs("cdTipoModalidade").Value)
                CarregaIntToObject(glfDtAnoProcesso, lcrs("dtAnoProcesso").Value)
                CarregaLongToObject(glfNrProcesso, lcrs("nrProcesso").Value)
                CarregaIntToObject(glfCdUsuario, lcrs("cdUsuario").Value)
                CarregaLongToObject(glfcdLocalReduzido, lcrs("cdLocalReduzido").Value)
                CarregaIntToObject(glfCdTpBaixa, lcrs("CdTpBaixa").Value)
                CarregaDoubleToObject(glfNrFundamentoLegal, lcrs("NrFundamentoLegal").Value)
                CarregaLongToObject(glfChMovimentoContabilCP, lcrs("ChMovimentoContabilCP").Value)
                glfInEstorno = lcrs("InEstorno").Value
                CarregaDateToObject(glfDtEstorno, lcrs("DtEstorno").Value)
                CarregaLongToObject(glfChMovimentoContabilEstornoCP, lcrs("ChMovimentoContabilEstornoCP").Value)
                CarregaLongToObject(glfChMovimentoReferencia, lcrs("ChMovimentoReferencia").Value)
                CarregaIntToObject(glftpFundamento, lcrs("tpFundamento").Value)
                CarregaIntToObject(glfAnoFundamento, lcrs("AnoFundamento").Value)
                CarregaStringToObject(glfdsFundamento, lcrs("dsFundamento").Value)
                CarregaDoubleToObject(glfVALORALIENACAO, lcrs("VALOR_ALIENACAO").Value)
            End If

            ' Reached whether or not a row was found, as long as the query succeeded.
            lcret = True

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

        InicializaMovimentoIngresso = lcret

    End Function


End Class
