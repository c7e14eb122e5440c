' Holds one row of the Precatorio table, keyed by the pair nrPrecatorio and nrAcao, as private
' fields behind properties, and moves that row to and from the database through
' supCreateRecordset. Callers set the two key properties first. LeRegistro then fills every other
' field from the matching row, or resets them to defaults when no row matches. InsereRegistro
' checks whether the row exists and sends an INSERT or an UPDATE built from the current field
' values. Missing dates are held in memory as #12/30/1899#, and any date at or before it is
' written back as NULL.
Option Strict Off
Option Explicit On
Imports SULibrary
Imports VBLibrary
''' <summary>
''' Option Strict Off above is what lets LeRegistro assign untyped recordset values straight into
''' Short, Integer, Decimal, Date and String fields. It also lets RegimePagamento convert between
''' String and Short implicitly. Turning it on would require explicit conversions at each of those
''' points.
''' </summary>
Public Class clsPrecatorios

    ''' <summary>
    ''' The row key, together with c_str_nrAcao. Both methods use only these two fields in their
    ''' WHERE clause, and LeRegistro never overwrites them, so the key survives a failed or empty
    ''' lookup.
    ''' </summary>
    Private c_str_nrPrecatorio As String = ""
    Private c_str_nrAcao As String = ""
    ''' <summary>
    ''' Short and Integer fields default to 0. LeRegistro also uses 0 when a column is NULL, so 0
    ''' and NULL look the same once loaded.
    ''' </summary>
    Private c_int_cdTipoPrecatorio As Short
    ''' <summary>
    ''' On a new object, a Date field is Date.MinValue (1/1/0001). That is earlier than
    ''' #12/30/1899#, so InsereRegistro writes an unset date as NULL, the same as a date that
    ''' LeRegistro loaded from a NULL column.
    ''' </summary>
    Private c_date_dtCadastro As Date
    Private c_date_dtApresentacao As Date
    Private c_date_dtAjuizamento As Date
    Private c_int_cdOrgaoTCE As Short
    Private c_str_nmBeneficiario As String = ""
    ''' <summary>
    ''' When this value is 1, InsereRegistro clears the birth date, parent names, RG data and the
    ''' whole residential address group before building its SQL.
    ''' </summary>
    Private c_int_idTipoBeneficiario As Short
    Private c_str_nrCGCCPF As String = ""
    Private c_date_DtNascimento As Date
    Private c_str_nmPai As String = ""
    Private c_str_nmMae As String = ""
    Private c_str_nrRG As String = ""
    Private c_date_dtEmissaoRG As Date
    ''' <summary>
    ''' The residential address group runs from here through c_str_sgUFRes. The commercial group
    ''' below mirrors it field by field, but only this group is cleared for beneficiary type 1.
    ''' </summary>
    Private c_lng_cdLogradouroRes As Integer
    Private c_int_nrSegmentoRes As Short
    Private c_str_dsSegmentoRes As String = ""
    Private c_str_nrLogradouroRes As String = ""
    Private c_str_nmLogradouroRes As String = ""
    Private c_str_nmBairroRes As String = ""
    Private c_str_nmCidadeRes As String = ""
    Private c_lng_cdCEPRes As Integer
    Private c_str_sgUFRes As String = ""
    ''' <summary>
    ''' Commercial address fields. No code in the class blanks them automatically, so they keep
    ''' whatever value was last set or loaded.
    ''' </summary>
    Private c_lng_cdLogradouroComl As Integer
    Private c_int_nrSegmentoComl As Short
    Private c_str_dsSegmentoComl As String = ""
    Private c_str_nrLogradouroComl As String = ""
    Private c_str_nmLogradouroComl As String = ""
    Private c_str_nmBairroComl As String = ""
    Private c_str_nmCidadeComl As String = ""
    Private c_lng_cdCEPComl As Integer
    Private c_str_sgUFComl As String = ""
    ''' <summary>
    ''' The monetary fields are Decimal in memory. Every SQL statement formats them through
    ''' funSQLAjustaNumericoDecimal rather than plain string concatenation.
    ''' </summary>
    Private c_cur_VlOriginal As Decimal
    Private c_cur_VlVencido As Decimal
    Private c_int_NrAnoVlVencido As Short
    Private c_cur_VlAtualizado As Decimal
    ''' <summary>
    ''' Kept as a Date internally, although the DtVlAtualizado property exposes it to callers as a
    ''' Decimal.
    ''' </summary>
    Private c_date_DtVlAtualizado As Date
    Private c_int_idRegimePrecatorio As Short
    ''' <summary>
    ''' Reports whether the most recent lookup by LeRegistro or InsereRegistro found the key. It is
    ''' False on a new object and is not changed by the INSERT or UPDATE itself.
    ''' </summary>
    Private c_bool_ExisteRegistro As Boolean
    ''' <summary>
    ''' Loaded from and saved to the column nmTribunalOrigem, not a column named TribunalOrigem.
    ''' </summary>
    Private c_str_TribunalOrigem As String = ""
    ''' <summary>
    ''' Saved to column cdRegimePagamento by both the INSERT and the UPDATE. It is reached only
    ''' through the String-typed RegimePagamento property.
    ''' </summary>
    Private c_int_RegimePagamento As Short
    ''' <summary>
    ''' Read-only to callers. Only the two methods below change it, so its value describes the state
    ''' of the database when the last lookup ran.
    ''' </summary>
    Public ReadOnly Property ExisteRegistro() As Boolean
        Get
            ExisteRegistro = c_bool_ExisteRegistro
        End Get
    End Property
    ''' <summary>
    ''' Set this and nrAcao before calling LeRegistro or InsereRegistro. Both methods locate the row
    ''' with these two values, and the INSERT writes them as the first two columns.
    ''' </summary>
    Public Property nrPrecatorio() As String
        Get
            nrPrecatorio = c_str_nrPrecatorio
        End Get
        Set(ByVal Value As String)
            c_str_nrPrecatorio = Value
        End Set
    End Property
    Public Property nrAcao() As String
        Get
            nrAcao = c_str_nrAcao
        End Get
        Set(ByVal Value As String)
            c_str_nrAcao = Value
        End Set
    End Property
    Public Property cdTipoPrecatorio() As Short
        Get
            cdTipoPrecatorio = c_int_cdTipoPrecatorio
        End Get
        Set(ByVal Value As Short)
            c_int_cdTipoPrecatorio = Value
        End Set
    End Property
    Public Property dtCadastro() As Date
        Get
            dtCadastro = c_date_dtCadastro
        End Get
        Set(ByVal Value As Date)
            c_date_dtCadastro = Value
        End Set
    End Property
    Public Property dtApresentacao() As Date
        Get
            dtApresentacao = c_date_dtApresentacao
        End Get
        Set(ByVal Value As Date)
            c_date_dtApresentacao = Value
        End Set
    End Property
    Public Property dtAjuizamento() As Date
        Get
            dtAjuizamento = c_date_dtAjuizamento
        End Get
        Set(ByVal Value As Date)
            c_date_dtAjuizamento = Value
        End Set
    End Property
    Public Property cdOrgaoTCE() As Short
        Get
            cdOrgaoTCE = c_int_cdOrgaoTCE
        End Get
        Set(ByVal Value As Short)
            c_int_cdOrgaoTCE = Value
        End Set
    End Property
    Public Property nmBeneficiario() As String
        Get
            nmBeneficiario = c_str_nmBeneficiario
        End Get
        Set(ByVal Value As String)
            c_str_nmBeneficiario = Value
        End Set
    End Property
    ''' <summary>
    ''' Setting this to 1 has a side effect at save time. InsereRegistro blanks the personal and
    ''' residential fields on this object as well as in the database row.
    ''' </summary>
    Public Property idTipoBeneficiario() As Short
        Get
            idTipoBeneficiario = c_int_idTipoBeneficiario
        End Get
        Set(ByVal Value As Short)
            c_int_idTipoBeneficiario = Value
        End Set
    End Property
    Public Property nrCGCCPF() As String
        Get
            nrCGCCPF = c_str_nrCGCCPF
        End Get
        Set(ByVal Value As String)
            c_str_nrCGCCPF = Value
        End Set
    End Property
    Public Property DtNascimento() As Date
        Get
            DtNascimento = c_date_DtNascimento
        End Get
        Set(ByVal Value As Date)
            c_date_DtNascimento = Value
        End Set
    End Property
    Public Property nmPai() As String
        Get
            nmPai = c_str_nmPai
        End Get
        Set(ByVal Value As String)
            c_str_nmPai = Value
        End Set
    End Property
    Public Property nmMae() As String
        Get
            nmMae = c_str_nmMae
        End Get
        Set(ByVal Value As String)
            c_str_nmMae = Value
        End Set
    End Property
    Public Property nrRG() As String
        Get
            nrRG = c_str_nrRG
        End Get
        Set(ByVal Value As String)
            c_str_nrRG = Value
        End Set
    End Property
    Public Property dtEmissaoRG() As Date
        Get
            dtEmissaoRG = c_date_dtEmissaoRG
        End Get
        Set(ByVal Value As Date)
            c_date_dtEmissaoRG = Value
        End Set
    End Property
    ''' <summary>
    ''' Residential street code. It is concatenated into SQL as a bare number, so 0 is written when
    ''' no code was set.
    ''' </summary>
    Public Property cdLogradouroRes() As Integer
        Get
            cdLogradouroRes = c_lng_cdLogradouroRes
        End Get
        Set(ByVal Value As Integer)
            c_lng_cdLogradouroRes = Value
        End Set
    End Property
    Public Property nrSegmentoRes() As Short
        Get
            nrSegmentoRes = c_int_nrSegmentoRes
        End Get
        Set(ByVal Value As Short)
            c_int_nrSegmentoRes = Value
        End Set
    End Property
    Public Property dsSegmentoRes() As String
        Get
            dsSegmentoRes = c_str_dsSegmentoRes
        End Get
        Set(ByVal Value As String)
            c_str_dsSegmentoRes = Value
        End Set
    End Property
    Public Property nrLogradouroRes() As String
        Get
            nrLogradouroRes = c_str_nrLogradouroRes
        End Get
        Set(ByVal Value As String)
            c_str_nrLogradouroRes = Value
        End Set
    End Property
    Public Property nmLogradouroRes() As String
        Get
            nmLogradouroRes = c_str_nmLogradouroRes
        End Get
        Set(ByVal Value As String)
            c_str_nmLogradouroRes = Value
        End Set
    End Property
    Public Property nmBairroRes() As String
        Get
            nmBairroRes = c_str_nmBairroRes
        End Get
        Set(ByVal Value As String)
            c_str_nmBairroRes = Value
        End Set
    End Property
    Public Property nmCidadeRes() As String
        Get
            nmCidadeRes = c_str_nmCidadeRes
        End Get
        Set(ByVal Value As String)
            c_str_nmCidadeRes = Value
        End Set
    End Property
    Public Property cdCEPRes() As Integer
        Get
            cdCEPRes = c_lng_cdCEPRes
        End Get
        Set(ByVal Value As Integer)
            c_lng_cdCEPRes = Value
        End Set
    End Property
    Public Property sgUFRes() As String
        Get
            sgUFRes = c_str_sgUFRes
        End Get
        Set(ByVal Value As String)
            c_str_sgUFRes = Value
        End Set
    End Property
    Public Property cdLogradouroComl() As Integer
        Get
            cdLogradouroComl = c_lng_cdLogradouroComl
        End Get
        Set(ByVal Value As Integer)
            c_lng_cdLogradouroComl = Value
        End Set
    End Property
    Public Property nrSegmentoComl() As Short
        Get
            nrSegmentoComl = c_int_nrSegmentoComl
        End Get
        Set(ByVal Value As Short)
            c_int_nrSegmentoComl = Value
        End Set
    End Property
    Public Property dsSegmentoComl() As String
        Get
            dsSegmentoComl = c_str_dsSegmentoComl
        End Get
        Set(ByVal Value As String)
            c_str_dsSegmentoComl = Value
        End Set
    End Property
    Public Property nrLogradouroComl() As String
        Get
            nrLogradouroComl = c_str_nrLogradouroComl
        End Get
        Set(ByVal Value As String)
            c_str_nrLogradouroComl = Value
        End Set
    End Property
    Public Property nmLogradouroComl() As String
        Get
            nmLogradouroComl = c_str_nmLogradouroComl
        End Get
        Set(ByVal Value As String)
            c_str_nmLogradouroComl = Value
        End Set
    End Property
    Public Property nmBairroComl() As String
        Get
            nmBairroComl = c_str_nmBairroComl
        End Get
        Set(ByVal Value As String)
            c_str_nmBairroComl = Value
        End Set
    End Property
    Public Property nmCidadeComl() As String
        Get
            nmCidadeComl = c_str_nmCidadeComl
        End Get
        Set(ByVal Value As String)
            c_str_nmCidadeComl = Value
        End Set
    End Property
    Public Property cdCEPComl() As Integer
        Get
            cdCEPComl = c_lng_cdCEPComl
        End Get
        Set(ByVal Value As Integer)
            c_lng_cdCEPComl = Value
        End Set
    End Property
    Public Property sgUFComl() As String
        Get
            sgUFComl = c_str_sgUFComl
        End Get
        Set(ByVal Value As String)
            c_str_sgUFComl = Value
        End Set
    End Property
    Public Property VlOriginal() As Decimal
        Get
            VlOriginal = c_cur_VlOriginal
        End Get
        Set(ByVal Value As Decimal)
            c_cur_VlOriginal = Value
        End Set
    End Property
    Public Property VlVencido() As Decimal
        Get
            VlVencido = c_cur_VlVencido
        End Get
        Set(ByVal Value As Decimal)
            c_cur_VlVencido = Value
        End Set
    End Property
    Public Property NrAnoVlVencido() As Short
        Get
            NrAnoVlVencido = c_int_NrAnoVlVencido
        End Get
        Set(ByVal Value As Short)
            c_int_NrAnoVlVencido = Value
        End Set
    End Property
    Public Property VlAtualizado() As Decimal
        Get
            VlAtualizado = c_cur_VlAtualizado
        End Get
        Set(ByVal Value As Decimal)
            c_cur_VlAtualizado = Value
        End Set
    End Property
    ''' <summary>
    ''' Exposes the stored date as a number. Get passes the Date through VB6Support.DateToDouble6
    ''' and widens the Double to Decimal. Set narrows the Decimal with CDbl and rebuilds the Date
    ''' through VB6Support.DoubleToDate6. Callers therefore exchange this value numerically, never
    ''' as a Date.
    ''' </summary>
    Public Property DtVlAtualizado() As Decimal
        Get
            DtVlAtualizado = CDec(VB6Support.DateToDouble6(c_date_DtVlAtualizado))
        End Get
        Set(ByVal Value As Decimal)
            c_date_DtVlAtualizado = VB6Support.DoubleToDate6(CDbl(Value))
        End Set
    End Property
    Public Property idRegimePrecatorio() As Short
        Get
            idRegimePrecatorio = c_int_idRegimePrecatorio
        End Get
        Set(ByVal Value As Short)
            c_int_idRegimePrecatorio = Value
        End Set
    End Property
    Public Property TribunalOrigem() As String
        Get
            TribunalOrigem = c_str_TribunalOrigem
        End Get
        Set(ByVal Value As String)
            c_str_TribunalOrigem = Value
        End Set
    End Property
    ''' <summary>
    ''' Declared as String over a Short field. Under Option Strict Off, Get turns the number into
    ''' text (for example 3 becomes "3"), and Set parses the text back to Short. Text that is not
    ''' numeric raises an InvalidCastException at assignment.
    ''' </summary>
    Public Property RegimePagamento() As String
        Get
            Return c_int_RegimePagamento
        End Get
        Set(ByVal value As String)
            c_int_RegimePagamento = value
        End Set
    End Property
    ''' <summary>
    ''' Loads the row matching nrPrecatorio and nrAcao into the fields. It returns True when the
    ''' query ran, whether or not a row was found; ExisteRegistro tells the two cases apart. It
    ''' returns False when supCreateRecordset does not return False. In that case the data fields
    ''' keep their previous values and ExisteRegistro is left False.
    ''' </summary>
    Function LeRegistro() As Boolean
        Dim lc_str_SQL As String

        lc_str_SQL = "SELECT *"
        ' Both outcomes start pessimistic, so any early exit through the failure path reports no
        ' result and no record.
        LeRegistro = False
        c_bool_ExisteRegistro = False
        Dim lr_ssrs_Precatorio As DAORecordset
        lc_str_SQL = lc_str_SQL & "  FROM Precatorio"
        ' With nrPrecatorio "123" and nrAcao "45", the text becomes SELECT *  FROM Precatorio
        ' WHERE nrPrecatorio = … AND nrAcao = …. Each key is formatted by funSQLAjustaString. The
        ' leading spaces in each fragment keep the clauses apart when concatenated.
        lc_str_SQL = lc_str_SQL & " WHERE nrPrecatorio = " & funSQLAjustaString(c_str_nrPrecatorio)
        lc_str_SQL = lc_str_SQL & "   AND nrAcao = " & funSQLAjustaString(c_str_nrAcao)
        ' The code continues only when supCreateRecordset returns False. The option argument
        ' depends on glbInTransacao, so reads inside a transaction are opened differently from
        ' those outside one. The recordset comes back through the last argument.
        If Not supCreateRecordset(lc_str_SQL, If(glbInTransacao, 2048, 0), _
                                  glbDataBasePA, glbDataBasePAODBC, 2, glbPlataforma, _
                                  lr_ssrs_Precatorio) Then
            ' Only the first row is read. If more than one row shared the key, the others would be
            ' ignored.
            If Not lr_ssrs_Precatorio.EOF Then
                ' Each column gets the same NULL guard: 0 for numbers, "" for text and
                ' #12/30/1899# for dates. The fallback is chosen before the implicit conversion,
                ' so a NULL never reaches a typed field.
                c_int_cdTipoPrecatorio = If(IsNull(lr_ssrs_Precatorio("cdTipoPrecatorio").Value), 0, lr_ssrs_Precatorio("cdTipoPrecatorio").Value)
                ' #12/30/1899# is the zero date of the VB6/OLE Automation date scale.
                ' InsereRegistro treats it, and anything earlier, as "no date" and writes NULL.
                c_date_dtCadastro = If(IsNull(lr_ssrs_Precatorio("dtCadastro").Value), #12/30/1899#, lr_ssrs_Precatorio("dtCadastro").Value)
                c_date_dtApresentacao = If(IsNull(lr_ssrs_Precatorio("dtApresentacao").Value), #12/30/1899#, lr_ssrs_Precatorio("dtApresentacao").Value)
                c_date_dtAjuizamento = If(IsNull(lr_ssrs_Precatorio("dtAjuizamento").Value), #12/30/1899#, lr_ssrs_Precatorio("dtAjuizamento").Value)
                c_int_cdOrgaoTCE = If(IsNull(lr_ssrs_Precatorio("cdOrgaoTCE").Value), 0, lr_ssrs_Precatorio("cdOrgaoTCE").Value)
                c_str_nmBeneficiario = If(IsNull(lr_ssrs_Precatorio("nmBeneficiario").Value), "", lr_ssrs_Precatorio("nmBeneficiario").Value)
                c_int_idTipoBeneficiario = If(IsNull(lr_ssrs_Precatorio("idTipoBeneficiario").Value), 0, lr_ssrs_Precatorio("idTipoBeneficiario").Value)
                c_str_nrCGCCPF = If(IsNull(lr_ssrs_Precatorio("nrCGCCPF").Value), "", lr_ssrs_Precatorio("nrCGCCPF").Value)
                c_date_DtNascimento = If(IsNull(lr_ssrs_Precatorio("DtNascimento").Value), #12/30/1899#, lr_ssrs_Precatorio("DtNascimento").Value)
                c_str_nmPai = If(IsNull(lr_ssrs_Precatorio("nmPai").Value), "", lr_ssrs_Precatorio("nmPai").Value)
                c_str_nmMae = If(IsNull(lr_ssrs_Precatorio("nmMae").Value), "", lr_ssrs_Precatorio("nmMae").Value)
                c_str_nrRG = If(IsNull(lr_ssrs_Precatorio("nrRG").Value), "", lr_ssrs_Precatorio("nrRG").Value)
                c_date_dtEmissaoRG = If(IsNull(lr_ssrs_Precatorio("dtEmissaoRG").Value), #12/30/1899#, lr_ssrs_Precatorio("dtEmissaoRG").Value)
                c_lng_cdLogradouroRes = If(IsNull(lr_ssrs_Precatorio("cdLogradouroRes").Value), 0, lr_ssrs_Precatorio("cdLogradouroRes").Value)
                c_int_nrSegmentoRes = If(IsNull(lr_ssrs_Precatorio("nrSegmentoRes").Value), 0, lr_ssrs_Precatorio("nrSegmentoRes").Value)
                c_str_dsSegmentoRes = If(IsNull(lr_ssrs_Precatorio("dsSegmentoRes").Value), "", lr_ssrs_Precatorio("dsSegmentoRes").Value)
                c_str_nrLogradouroRes = If(IsNull(lr_ssrs_Precatorio("nrLogradouroRes").Value), "", lr_ssrs_Precatorio("nrLogradouroRes").Value)
                c_str_nmLogradouroRes = If(IsNull(lr_ssrs_Precatorio("nmLogradouroRes").Value), "", lr_ssrs_Precatorio("nmLogradouroRes").Value)
                c_str_nmBairroRes = If(IsNull(lr_ssrs_Precatorio("nmBairroRes").Value), "", lr_ssrs_Precatorio("nmBairroRes").Value)
                c_str_nmCidadeRes = If(IsNull(lr_ssrs_Precatorio("nmCidadeRes").Value), "", lr_ssrs_Precatorio("nmCidadeRes").Value)
                c_lng_cdCEPRes = If(IsNull(lr_ssrs_Precatorio("cdCEPRes").Value), 0, lr_ssrs_Precatorio("cdCEPRes").Value)
                c_str_sgUFRes = If(IsNull(lr_ssrs_Precatorio("sgUFRes").Value), "", lr_ssrs_Precatorio("sgUFRes").Value)
                c_lng_cdLogradouroComl = If(IsNull(lr_ssrs_Precatorio("cdLogradouroComl").Value), 0, lr_ssrs_Precatorio("cdLogradouroComl").Value)
                c_int_nrSegmentoComl = If(IsNull(lr_ssrs_Precatorio("nrSegmentoComl").Value), 0, lr_ssrs_Precatorio("nrSegmentoComl").Value)
                c_str_dsSegmentoComl = If(IsNull(lr_ssrs_Precatorio("dsSegmentoComl").Value), "", lr_ssrs_Precatorio("dsSegmentoComl").Value)
                c_str_nrLogradouroComl = If(IsNull(lr_ssrs_Precatorio("nrLogradouroComl").Value), "", lr_ssrs_Precatorio("nrLogradouroComl").Value)
                c_str_nmLogradouroComl = If(IsNull(lr_ssrs_Precatorio("nmLogradouroComl").Value), "", lr_ssrs_Precatorio("nmLogradouroComl").Value)
                c_str_nmBairroComl = If(IsNull(lr_ssrs_Precatorio("nmBairroComl").Value), "", lr_ssrs_Precatorio("nmBairroComl").Value)
                c_str_nmCidadeComl = If(IsNull(lr_ssrs_Precatorio("nmCidadeComl").Value), "", lr_ssrs_Precatorio("nmCidadeComl").Value)
                c_lng_cdCEPComl = If(IsNull(lr_ssrs_Precatorio("cdCEPComl").Value), 0, lr_ssrs_Precatorio("cdCEPComl").Value)
                c_str_sgUFComl = If(IsNull(lr_ssrs_Precatorio("sgUFComl").Value), "", lr_ssrs_Precatorio("sgUFComl").Value)
                c_cur_VlOriginal = If(IsNull(lr_ssrs_Precatorio("VlOriginal").Value), 0, lr_ssrs_Precatorio("VlOriginal").Value)
                c_cur_VlVencido = If(IsNull(lr_ssrs_Precatorio("VlVencido").Value), 0, lr_ssrs_Precatorio("VlVencido").Value)
                c_int_NrAnoVlVencido = If(IsNull(lr_ssrs_Precatorio("NrAnoVlVencido").Value), 0, lr_ssrs_Precatorio("NrAnoVlVencido").Value)
                c_cur_VlAtualizado = If(IsNull(lr_ssrs_Precatorio("VlAtualizado").Value), 0, lr_ssrs_Precatorio("VlAtualizado").Value)
                c_date_DtVlAtualizado = If(IsNull(lr_ssrs_Precatorio("DtVlAtualizado").Value), #12/30/1899#, lr_ssrs_Precatorio("DtVlAtualizado").Value)
                c_int_idRegimePrecatorio = If(IsNull(lr_ssrs_Precatorio("idRegimePrecatorio").Value), 0, lr_ssrs_Precatorio("idRegimePrecatorio").Value)
                ' The column name differs from the property name, so a change to one must be
                ' matched by hand in the INSERT and UPDATE.
                c_str_TribunalOrigem = If(IsNull(lr_ssrs_Precatorio("nmTribunalOrigem").Value), "", lr_ssrs_Precatorio("nmTribunalOrigem").Value)
                ' ExisteRegistro becomes True only on this path, after every field has been
                ' copied.
                c_bool_ExisteRegistro = True
            Else
                ' No match. Every loaded field is reset to the same defaults the NULL guards use,
                ' so a reused object does not keep data from a previously read key.
                c_int_cdTipoPrecatorio = 0
                c_date_dtCadastro = #12/30/1899#
                c_date_dtApresentacao = #12/30/1899#
                c_date_dtAjuizamento = #12/30/1899#
                c_int_cdOrgaoTCE = 0
                c_str_nmBeneficiario = ""
                c_int_idTipoBeneficiario = 0
                c_str_nrCGCCPF = ""
                c_date_DtNascimento = #12/30/1899#
                c_str_nmPai = ""
                c_str_nmMae = ""
                c_str_nrRG = ""
                c_date_dtEmissaoRG = #12/30/1899#
                c_lng_cdLogradouroRes = 0
                c_int_nrSegmentoRes = 0
                c_str_dsSegmentoRes = ""
                c_str_nrLogradouroRes = ""
                c_str_nmLogradouroRes = ""
                c_str_nmBairroRes = ""
                c_str_nmCidadeRes = ""
                c_lng_cdCEPRes = 0
                c_str_sgUFRes = ""
                c_lng_cdLogradouroComl = 0
                c_int_nrSegmentoComl = 0
                c_str_dsSegmentoComl = ""
                c_str_nrLogradouroComl = ""
                c_str_nmLogradouroComl = ""
                c_str_nmBairroComl = ""
                c_str_nmCidadeComl = ""
                c_lng_cdCEPComl = 0
                c_str_sgUFComl = ""
                c_cur_VlOriginal = 0
                c_cur_VlVencido = 0
                c_int_NrAnoVlVencido = 0
                c_cur_VlAtualizado = 0
                c_date_DtVlAtualizado = #12/30/1899#
                c_int_idRegimePrecatorio = 0
                c_str_TribunalOrigem = ""
            End If

            ' The recordset is closed on both branches before reporting success. The function
            ' result means the query ran, not that the row exists.
            lr_ssrs_Precatorio.Close()
            LeRegistro = True
        End If

    End Function
    ''' <summary>
    ''' Saves the object as the Precatorio row for nrPrecatorio and nrAcao. It first looks the key
    ''' up, then sends an INSERT if it is absent or an UPDATE if it is present. It returns True only
    ''' when both the lookup and the write report success through supCreateRecordset. It does not
    ''' call LeRegistro, so fields not set by the caller are saved with their current in-memory
    ''' values.
    ''' </summary>
    Function InsereRegistro() As Boolean
        'DESCRICAO> Insere um registro na tabela Precatorio
        Dim lc_str_SQL As String

        ' The same lookup text as in LeRegistro. Here it is used only to decide between INSERT and
        ' UPDATE, not to load data.
        lc_str_SQL = "SELECT *"
        InsereRegistro = False
        lc_str_SQL = lc_str_SQL & "  FROM Precatorio"
        lc_str_SQL = lc_str_SQL & " WHERE nrPrecatorio = " & funSQLAjustaString(c_str_nrPrecatorio)
        lc_str_SQL = lc_str_SQL & "   AND nrAcao = " & funSQLAjustaString(c_str_nrAcao)

        Dim lr_ssrs_Precatorio As DAORecordset
        If Not supCreateRecordset(lc_str_SQL, If(glbInTransacao, 2048, 0), _
                                   glbDataBasePA, glbDataBasePAODBC, 2, glbPlataforma, _
                                   lr_ssrs_Precatorio) Then
            ' Only existence matters here, so the recordset is closed at once. The flag keeps this
            ' pre-write answer even after a successful INSERT, until LeRegistro runs again.
            c_bool_ExisteRegistro = If(lr_ssrs_Precatorio.EOF, False, True)
            lr_ssrs_Precatorio.Close()
            'fun221102.1
            If c_int_idTipoBeneficiario = 1 Then
                ' For beneficiary type 1, these fields are blanked on the object itself before
                ' either statement is built. The database then receives NULL dates, 0 codes and
                ' single-space text for them, and the properties return the cleared values after
                ' the call.
                c_date_DtNascimento = #12/30/1899#
                c_str_nmPai = ""
                c_str_nmMae = ""
                c_str_nrRG = ""
                c_date_dtEmissaoRG = #12/30/1899#
                c_lng_cdLogradouroRes = 0
                c_int_nrSegmentoRes = 0
                c_str_dsSegmentoRes = ""
                c_str_nrLogradouroRes = ""
                c_str_nmLogradouroRes = ""
                c_str_nmBairroRes = ""
                c_str_nmCidadeRes = ""
                c_lng_cdCEPRes = 0
                c_str_sgUFRes = ""
            End If
            'fun221102.0
            If Not c_bool_ExisteRegistro Then
                ' INSERT branch. The column list (518 to 559) and the VALUES list (561 to 602)
                ' have 42 entries each, matched by position. Adding or moving a column means
                ' editing both lists in the same place.
                lc_str_SQL = "INSERT INTO Precatorio ("
                lc_str_SQL = lc_str_SQL & "NrPrecatorio, "
                lc_str_SQL = lc_str_SQL & "NrAcao, "
                lc_str_SQL = lc_str_SQL & "cdTipoPrecatorio, "
                lc_str_SQL = lc_str_SQL & "DtCadastro, "
                lc_str_SQL = lc_str_SQL & "DtApresentacao, "
                lc_str_SQL = lc_str_SQL & "DtAjuizamento, "
                lc_str_SQL = lc_str_SQL & "cdOrgaoTCE, "
                lc_str_SQL = lc_str_SQL & "NmBeneficiario, "
                lc_str_SQL = lc_str_SQL & "idTipoBeneficiario, "
                lc_str_SQL = lc_str_SQL & "nrCgcCpf, "
                lc_str_SQL = lc_str_SQL & "DtNascimento, "
                lc_str_SQL = lc_str_SQL & "NmPai, "
                lc_str_SQL = lc_str_SQL & "NmMae, "
                lc_str_SQL = lc_str_SQL & "NrRG, "
                lc_str_SQL = lc_str_SQL & "DtEmissaoRG, "
                lc_str_SQL = lc_str_SQL & "cdLogradouroRes, "
                lc_str_SQL = lc_str_SQL & "nrSegmentoRes, "
                lc_str_SQL = lc_str_SQL & "dsSegmentoRes, "
                lc_str_SQL = lc_str_SQL & "nrLogradouroRes, "
                lc_str_SQL = lc_str_SQL & "nmLogradouroRes, "
                lc_str_SQL = lc_str_SQL & "nmBairroRes, "
                lc_str_SQL = lc_str_SQL & "nmCidadeRes, "
                lc_str_SQL = lc_str_SQL & "cdCEPRes, "
                lc_str_SQL = lc_str_SQL & "sgUFRes, "
                lc_str_SQL = lc_str_SQL & "cdLogradouroComl, "
                lc_str_SQL = lc_str_SQL & "nrSegmentoComl, "
                lc_str_SQL = lc_str_SQL & "dsSegmentoComl, "
                lc_str_SQL = lc_str_SQL & "nrLogradouroComl, "
                lc_str_SQL = lc_str_SQL & "nmLogradouroComl, "
                lc_str_SQL = lc_str_SQL & "nmBairroComl, "
                lc_str_SQL = lc_str_SQL & "nmCidadeComl, "
                lc_str_SQL = lc_str_SQL & "cdCEPComl, "
                lc_str_SQL = lc_str_SQL & "sgUFComl, "
                lc_str_SQL = lc_str_SQL & "VlOriginal, "
                lc_str_SQL = lc_str_SQL & "VlVencido, "
                lc_str_SQL = lc_str_SQL & "NrAnoVlVencido, "
                lc_str_SQL = lc_str_SQL & "VlAtualizado, "
                lc_str_SQL = lc_str_SQL & "DtVlAtualizado, "
                ' cdUGCriacao appears only in the INSERT, so the value taken from glbCdUgCriacao
                ' is set when the row is created. Later updates leave it unchanged.
                lc_str_SQL = lc_str_SQL & "cdUGCriacao,"
                lc_str_SQL = lc_str_SQL & "idRegimePrecatorio,"
                lc_str_SQL = lc_str_SQL & "nmTribunalOrigem,"
                ' The last column has no trailing comma, and the parenthesis that follows closes
                ' the column list.
                lc_str_SQL = lc_str_SQL & "cdRegimePagamento"
                lc_str_SQL = lc_str_SQL & ") VALUES ("
                ' The key values come first, in the same order as NrPrecatorio and NrAcao in the
                ' column list.
                lc_str_SQL = lc_str_SQL & funSQLAjustaString(c_str_nrPrecatorio) & ", "
                lc_str_SQL = lc_str_SQL & funSQLAjustaString(c_str_nrAcao) & ", "
                lc_str_SQL = lc_str_SQL & c_int_cdTipoPrecatorio & ", "
                ' Each date column follows this rule: an unset date (Date.MinValue) or
                ' #12/30/1899# becomes the literal NULL, and any later date is formatted by
                ' funSQLAjustaData.
                lc_str_SQL = lc_str_SQL & If(c_date_dtCadastro <= #12/30/1899#, "NULL", funSQLAjustaData(c_date_dtCadastro)) & ", "
                lc_str_SQL = lc_str_SQL & If(c_date_dtApresentacao <= #12/30/1899#, "NULL", funSQLAjustaData(c_date_dtApresentacao)) & ", "
                lc_str_SQL = lc_str_SQL & If(c_date_dtAjuizamento <= #12/30/1899#, "NULL", funSQLAjustaData(c_date_dtAjuizamento)) & ", "
                lc_str_SQL = lc_str_SQL & c_int_cdOrgaoTCE & ", "
                lc_str_SQL = lc_str_SQL & funSQLAjustaString(c_str_nmBeneficiario) & ", "
                lc_str_SQL = lc_str_SQL & c_int_idTipoBeneficiario & ", "
                ' Empty text is turned into a single space before formatting. For example,
                ' nrCGCCPF "" is sent as funSQLAjustaString(" "), so the column receives a blank
                ' rather than an empty string.
                lc_str_SQL = lc_str_SQL & funSQLAjustaString(If(c_str_nrCGCCPF = "", " ", c_str_nrCGCCPF)) & ", "
                lc_str_SQL = lc_str_SQL & If(c_date_DtNascimento <= #12/30/1899#, "NULL", funSQLAjustaData(c_date_DtNascimento)) & ", "
                lc_str_SQL = lc_str_SQL & funSQLAjustaString(If(c_str_nmPai = "", " ", c_str_nmPai)) & ", "
                lc_str_SQL = lc_str_SQL & funSQLAjustaString(If(c_str_nmMae = "", " ", c_str_nmMae)) & ", "
                lc_str_SQL = lc_str_SQL & funSQLAjustaString(If(c_str_nrRG = "", " ", c_str_nrRG)) & ", "
                lc_str_SQL = lc_str_SQL & If(c_date_dtEmissaoRG <= #12/30/1899#, "NULL", funSQLAjustaData(c_date_dtEmissaoRG)) & ", "
                ' Integer codes are concatenated directly as numerals. An unset residential street
                ' code therefore writes 0, not NULL.
                lc_str_SQL = lc_str_SQL & c_lng_cdLogradouroRes & ", "
                lc_str_SQL = lc_str_SQL & c_int_nrSegmentoRes & ", "
                lc_str_SQL = lc_str_SQL & funSQLAjustaString(If(c_str_dsSegmentoRes = "", " ", c_str_dsSegmentoRes)) & ", "
                lc_str_SQL = lc_str_SQL & funSQLAjustaString(If(c_str_nrLogradouroRes = "", " ", c_str_nrLogradouroRes)) & ", "
                lc_str_SQL = lc_str_SQL & funSQLAjustaString(If(c_str_nmLogradouroRes = "", " ", c_str_nmLogradouroRes)) & ", "
                lc_str_SQL = lc_str_SQL & funSQLAjustaString(If(c_str_nmBairroRes = "", " ", c_str_nmBairroRes)) & ", "
                lc_str_SQL = lc_str_SQL & funSQLAjustaString(If(c_str_nmCidadeRes = "", " ", c_str_nmCidadeRes)) & ", "
                lc_str_SQL = lc_str_SQL & c_lng_cdCEPRes & ", "
                lc_str_SQL = lc_str_SQL & funSQLAjustaString(If(c_str_sgUFRes = "", " ", c_str_sgUFRes)) & ", "
                lc_str_SQL = lc_str_SQL & c_lng_cdLogradouroComl & ", "
                lc_str_SQL = lc_str_SQL & c_int_nrSegmentoComl & ", "
                lc_str_SQL = lc_str_SQL & funSQLAjustaString(If(c_str_dsSegmentoComl = "", " ", c_str_dsSegmentoComl)) & ", "
                lc_str_SQL = lc_str_SQL & funSQLAjustaString(If(c_str_nrLogradouroComl = "", " ", c_str_nrLogradouroComl)) & ", "
                lc_str_SQL = lc_str_SQL & funSQLAjustaString(If(c_str_nmLogradouroComl = "", " ", c_str_nmLogradouroComl)) & ", "
                lc_str_SQL = lc_str_SQL & funSQLAjustaString(If(c_str_nmBairroComl = "", " ", c_str_nmBairroComl)) & ", "
                lc_str_SQL = lc_str_SQL & funSQLAjustaString(If(c_str_nmCidadeComl = "", " ", c_str_nmCidadeComl)) & ", "
                lc_str_SQL = lc_str_SQL & c_lng_cdCEPComl & ", "
                lc_str_SQL = lc_str_SQL & funSQLAjustaString(If(c_str_sgUFComl = "", " ", c_str_sgUFComl)) & ", "
                ' Decimal amounts are formatted through funSQLAjustaNumericoDecimal, unlike the
                ' Short and Integer values around them.
                lc_str_SQL = lc_str_SQL & funSQLAjustaNumericoDecimal(c_cur_VlOriginal) & ", "
                lc_str_SQL = lc_str_SQL & funSQLAjustaNumericoDecimal(c_cur_VlVencido) & ", "
                lc_str_SQL = lc_str_SQL & c_int_NrAnoVlVencido & ", "
                lc_str_SQL = lc_str_SQL & funSQLAjustaNumericoDecimal(c_cur_VlAtualizado) & ", "
                lc_str_SQL = lc_str_SQL & If(c_date_DtVlAtualizado <= #12/30/1899#, "NULL", funSQLAjustaData(c_date_DtVlAtualizado)) & ", "
                ' The creating unit comes from the global glbCdUgCriacao, not from any property of
                ' this class.
                lc_str_SQL = lc_str_SQL & glbCdUgCriacao & ", "
                lc_str_SQL = lc_str_SQL & c_int_idRegimePrecatorio & ", "
                lc_str_SQL = lc_str_SQL & funSQLAjustaString(If(c_str_TribunalOrigem = "", " ", c_str_TribunalOrigem)) & ", "
                ' RegimePagamento is written from its Short field as a bare number. It is the
                ' final value, so no comma follows it.
                lc_str_SQL = lc_str_SQL & c_int_RegimePagamento
                lc_str_SQL = lc_str_SQL & ")"
            Else
                ' UPDATE branch. The key columns are not in the SET list; they appear only in the
                ' WHERE clause, so an existing row's key cannot be changed through this method.
                ' cdUGCriacao is also left unchanged.
                lc_str_SQL = "UPDATE Precatorio SET "
                lc_str_SQL = lc_str_SQL & "CdTipoPrecatorio = " & c_int_cdTipoPrecatorio & ", "
                ' The same NULL rule for dates as in the INSERT: anything at or before
                ' #12/30/1899# clears the column.
                lc_str_SQL = lc_str_SQL & "DtCadastro = " & If(c_date_dtCadastro <= #12/30/1899#, "NULL", funSQLAjustaData(c_date_dtCadastro)) & ", "
                lc_str_SQL = lc_str_SQL & "DtAjuizamento = " & If(c_date_dtAjuizamento <= #12/30/1899#, "NULL", funSQLAjustaData(c_date_dtAjuizamento)) & ", "
                lc_str_SQL = lc_str_SQL & "DtApresentacao = " & If(c_date_dtApresentacao <= #12/30/1899#, "NULL", funSQLAjustaData(c_date_dtApresentacao)) & ", "
                lc_str_SQL = lc_str_SQL & "cdOrgaoTCE = " & c_int_cdOrgaoTCE & ", "
                lc_str_SQL = lc_str_SQL & "vlOriginal = " & funSQLAjustaNumericoDecimal(c_cur_VlOriginal) & ", "
                lc_str_SQL = lc_str_SQL & "VlVencido = " & funSQLAjustaNumericoDecimal(c_cur_VlVencido) & ", "
                lc_str_SQL = lc_str_SQL & "NrAnoVlVencido = " & c_int_NrAnoVlVencido & ", "
                lc_str_SQL = lc_str_SQL & "DtVlAtualizado = " & If(c_date_DtVlAtualizado <= #12/30/1899#, "NULL", funSQLAjustaData(c_date_DtVlAtualizado)) & ", "
                lc_str_SQL = lc_str_SQL & "VlAtualizado = " & funSQLAjustaNumericoDecimal(c_cur_VlAtualizado) & ", "
                ' Here an empty beneficiary name is sent as a single space, the same padding the
                ' INSERT applies to the other text columns.
                lc_str_SQL = lc_str_SQL & "NmBeneficiario = " & funSQLAjustaString(If(c_str_nmBeneficiario = "", " ", c_str_nmBeneficiario)) & ", "
                lc_str_SQL = lc_str_SQL & "idTipoBeneficiario = " & c_int_idTipoBeneficiario & ","
                lc_str_SQL = lc_str_SQL & "dtNascimento = " & If(c_date_DtNascimento <= #12/30/1899#, "NULL", funSQLAjustaData(c_date_DtNascimento)) & ", "
                lc_str_SQL = lc_str_SQL & "nrCgcCpf = " & funSQLAjustaString(If(c_str_nrCGCCPF = "", " ", c_str_nrCGCCPF)) & ", "
                lc_str_SQL = lc_str_SQL & "NrRG = " & funSQLAjustaString(If(c_str_nrRG = "", " ", c_str_nrRG)) & ", "
                lc_str_SQL = lc_str_SQL & "DtEmissaoRG = " & If(c_date_dtEmissaoRG <= #12/30/1899#, "NULL", funSQLAjustaData(c_date_dtEmissaoRG)) & ", "
                ' Residential values are written even for beneficiary type 1, so the blanks set
                ' above overwrite whatever the row held before.
                lc_str_SQL = lc_str_SQL & "cdLogradouroRes = " & c_lng_cdLogradouroRes & ", "
                lc_str_SQL = lc_str_SQL & "nrSegmentoRes = " & c_int_nrSegmentoRes & ", "
                lc_str_SQL = lc_str_SQL & "dsSegmentoREs = " & funSQLAjustaString(If(c_str_dsSegmentoRes = "", " ", c_str_dsSegmentoRes)) & ", "
                lc_str_SQL = lc_str_SQL & "nrLogradouroRes = " & funSQLAjustaString(If(c_str_nrLogradouroRes = "", " ", c_str_nrLogradouroRes)) & ", "
                lc_str_SQL = lc_str_SQL & "nmLogradouroRes = " & funSQLAjustaString(If(c_str_nmLogradouroRes = "", " ", c_str_nmLogradouroRes)) & ", "
                lc_str_SQL = lc_str_SQL & "nmBairroRes = " & funSQLAjustaString(If(c_str_nmBairroRes = "", " ", c_str_nmBairroRes)) & ", "
                lc_str_SQL = lc_str_SQL & "nmCidadeRes = " & funSQLAjustaString(If(c_str_nmCidadeRes = "", " ", c_str_nmCidadeRes)) & ", "
                lc_str_SQL = lc_str_SQL & "cdCEPRes = " & c_lng_cdCEPRes & ", "
                lc_str_SQL = lc_str_SQL & "sgUFRes = " & funSQLAjustaString(If(c_str_sgUFRes = "", " ", c_str_sgUFRes)) & ", "
                ' Commercial address columns are written from the current fields without any
                ' type-based clearing.
                lc_str_SQL = lc_str_SQL & "cdLogradourocoml = " & c_lng_cdLogradouroComl & ", "
                lc_str_SQL = lc_str_SQL & "nrSegmentocoml = " & c_int_nrSegmentoComl & ", "
                lc_str_SQL = lc_str_SQL & "dsSegmentoComl = " & funSQLAjustaString(If(c_str_dsSegmentoComl = "", " ", c_str_dsSegmentoComl)) & ", "
                lc_str_SQL = lc_str_SQL & "nrLogradourocoml = " & funSQLAjustaString(If(c_str_nrLogradouroComl = "", " ", c_str_nrLogradouroComl)) & ", "
                lc_str_SQL = lc_str_SQL & "nmLogradourocoml = " & funSQLAjustaString(If(c_str_nmLogradouroComl = "", " ", c_str_nmLogradouroComl)) & ", "
                lc_str_SQL = lc_str_SQL & "nmBairrocoml = " & funSQLAjustaString(If(c_str_nmBairroComl = "", " ", c_str_nmBairroComl)) & ", "
                lc_str_SQL = lc_str_SQL & "nmCidadecoml = " & funSQLAjustaString(If(c_str_nmCidadeComl = "", " ", c_str_nmCidadeComl)) & ", "
                lc_str_SQL = lc_str_SQL & "cdCEPcoml = " & c_lng_cdCEPComl & ", "
                lc_str_SQL = lc_str_SQL & "sgUFcoml = " & funSQLAjustaString(If(c_str_sgUFComl = "", " ", c_str_sgUFComl)) & ", "
                lc_str_SQL = lc_str_SQL & "idRegimePrecatorio = " & c_int_idRegimePrecatorio & ", "
                lc_str_SQL = lc_str_SQL & "nmTribunalOrigem = " & funSQLAjustaString(c_str_TribunalOrigem) & ", "
                ' The last SET item has no trailing comma, because the WHERE clause follows.
                lc_str_SQL = lc_str_SQL & "cdRegimePagamento = " & c_int_RegimePagamento
                ' The WHERE clause repeats the lookup's key conditions, so the UPDATE affects the
                ' same row or rows that made ExisteRegistro True.
                lc_str_SQL = lc_str_SQL & " WHERE NrPrecatorio = " & funSQLAjustaString(c_str_nrPrecatorio)
                lc_str_SQL = lc_str_SQL & " AND nrAcao = " & funSQLAjustaString(c_str_nrAcao)
            End If

            ' The generated INSERT or UPDATE is executed through the same helper. It uses type 4
            ' instead of the type 2 used for reads, with the same transaction-dependent option,
            ' and reuses the recordset variable as the output argument.
            If Not supCreateRecordset(lc_str_SQL, If(glbInTransacao, 2048, 0), _
                                       glbDataBasePA, glbDataBasePAODBC, 4, glbPlataforma, _
                                       lr_ssrs_Precatorio) Then
                ' Reached only when the lookup and the write both returned False from
                ' supCreateRecordset. Any other outcome leaves InsereRegistro False, and the
                ' object's fields, including any beneficiary-type clearing, stay as they were at
                ' that point.
                InsereRegistro = True
            End If
        End If
    End Function

End Class
