' Helpers and setup for a form: looks up the pension fund in effect for a registration and
' contract as of the form's competence month, checks whether a field holds a usable non-zero
' value, and builds control arrays and disposes resources. The fund lookup reads the competence
' from the masked date field, so that field must hold a month/year value first.
Partial Class frmSiprevGeraXML
    Inherits Torravo.GP.frmBase

    'Required by the Windows Form Designer

    Private Function GetDadosFundoPrevidenciaRPPSColaborador(ByVal cdMatricula As Integer, ByVal Sqcontrato As Integer) As DadosFundoRPPS
        Dim dadosFundo As DadosFundoRPPS
        dadosFundo.Descricao = ""
        dadosFundo.NumeroCNPJ = ""
        Dim rs As VBLibrary.DAORecordset = Nothing
        Dim strSQL As String = ""
        strSQL = strSQL & " SELECT                                                                                                       "
        strSQL = strSQL & " TPFUNDO.dsFundoPrevidencia, TPFUNDO.nrCNPJ                                                                   "
        strSQL = strSQL & " FROM TipoFundoPrevidencia TPFUNDO                                                                            "
        strSQL = strSQL & " INNER JOIN HistoricoFundoPrevidencia HISTFUNDO ON (HISTFUNDO.cdFundoPrevidencia=TPFUNDO.cdFundoPrevidencia)  "
        strSQL = strSQL & " WHERE HISTFUNDO.cdMatricula = " & CStr(cdMatricula)
        strSQL = strSQL & " AND HISTFUNDO.sqContrato = " & CStr(Sqcontrato)
        ' Compares against the first day of the competence month, in mm/dd/yyyy inside #
        ' delimiters, so funds starting later in that month are excluded.
        strSQL = strSQL & " AND HISTFUNDO.dtInicio <= #" & VBLibrary.VB6Methods.Format6("01/" & mskdtCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        ' Newest start date first, so the first row read is the fund in effect.
        strSQL = strSQL & " ORDER BY HISTFUNDO.dtInicio DESC"
        If (Not SULibrary.modSUSQL.supCreateRecordset(strSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, SULibrary.modSUSQL.glbPlataforma, rs)) = 0 AndAlso Not rs.EOF Then
            dadosFundo.Descricao = CStr(rs("dsFundoPrevidencia").Value)
            ' Left-pads to 14 digits, e.g. "1234567000189" becomes "01234567000189"; a value of
            ' length 0 or 1 yields "".
            dadosFundo.NumeroCNPJ = If(VBLibrary.VB6Methods.Len6(rs("nrCNPJ").Value) > 1, Strings.Right(VBLibrary.VB6Methods.String6(14, "0") & CStr(rs("nrCNPJ").Value), 14), "")
        End If
        Return dadosFundo
    End Function

    ''' <summary>
    ''' Returns False for a numeric zero such as "0", or for empty or whitespace text; "5" returns
    ''' True.
    ''' </summary>
    Public Function ValidarCampoNumerico(ByVal campo As Object) As Boolean
        Return Not ((IsNumeric(campo) AndAlso campo = 0) Or String.IsNullOrWhiteSpace(CStr(campo)))
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        Frame3D1 = New VBLibrary.VB6ControlArray(Of SUControls.SUFrame)(New SUControls.SUFrame() {Frame3D1_002})
        Label1 = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {Label1_000})
        lblComum = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lblComum_001})
        MyBase.ObjectIsInitializing = False
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' In Finally so base disposal still runs if disposing the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
