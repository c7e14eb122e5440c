' Backs a certificate screen with three grids (acts, effectiveness, documents), each drawn from
' its own in-memory array whose upper bound is also the grid's row count. Startup defaults come
' from the installation, responsible-person and text tables, and Leitura loads configured codes
' from JoinVerbas into the three arrays. The shared field glfControle picks which array and grid
' IncluiNovaLinha and excluilinha work on, so every caller sets it first. Tab clicks and
' row-insert events keep glfControle matched to the grid in use. The document grid reads its cells
' from glfDoc and fills its code column from a lookup of legal document types.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6
Imports SULibrary
Imports GP
Imports GP.Comum
Imports SUControls

Partial Public Class clrCertidao
    Inherits SULibrary.SUControlador

    Private snpFuncionario As DAORecordset

    Private glfMatricEspecifica As Short
    ''' <summary>
    ''' Certificate number read from InstalacaoAtoLegal at startup, kept alongside the copy shown in
    ''' mskNrCertidao.
    ''' </summary>
    Private glfNrCertidao As Short

    ''' <summary>
    ''' Element 0 of each array stays unused: after ReDim (0) plus one IncluiNovaLinha the upper
    ''' bound is 1 and the grid has 1 row, so a grid row number indexes its array element directly.
    ''' </summary>
    Private glfAto() As typQualquer
    Private glfEfet() As typQualquer
    Private glfDoc() As typQualquer
    ''' <summary>
    ''' Loop counter held at class level and used by the row-shifting loops in excluilinha.
    ''' </summary>
    Private x As Short

    Private snpWk As DAORecordset

    Private glfDsMovimentoAtoLegal As Object
    Private glfDsFundamentacaoLegal As Object
    Private glfcdTipoEfetividade As Short

    Private snpHCargo As DAORecordset
    Private snpHSalarial As DAORecordset

    'Dados Apuração INSS
    Private glfApuracaoINSS As Short
    Private glfDiasCorridosINSS As Double
    Private glfDiasINSS As Double
    Private glfTotalDiasAnoINSS As Double
    Private glfTotalDiasMesINSS As Short
    Private glfDiasAnoINSS As Short
    Private glfUmaVez As Short
    Private glfTotalINSS As Double

    Private glfControleINSSCabec As Short
    Private glfTotalDiasCalendario As Double
    Private glfTotalDiasINSS As Double

    Private glfArrayDiasAnoINSS() As typQualquer

    Private glfSelecionaDataInicioAtos As Boolean

    Public WithEvents chkExceto As ISUCheckBox
    Public WithEvents mskDtDe As ISUMask
    Public WithEvents mskdtAte As ISUMask
    Public WithEvents mskNrCertidao As ISUMask
    Public WithEvents mskCdTexto As ISUMask
    Public WithEvents mskcdTextoGrade As ISUMask
    Public WithEvents optNroInformado As ISUOptionButton
    Public WithEvents tgrAto As ISUGrid
    Public WithEvents tgrDocto As ISUGrid
    Public WithEvents tgrEfetiv As ISUGrid
    Public WithEvents picTabs As ISUSSTab

    ''' <summary>
    ''' Returns True only when the query succeeds, returns a row, and that first row's dtFim is
    ''' null; on a failed query or no rows it returns False. The table name is joined straight into
    ''' the SQL text, and later rows are not examined.
    ''' </summary>
    Public Function funVerificaDataNula(ByVal dsTabela As String, ByVal cdtipoEfetividade As Short) As Boolean
        Dim snpEfetividade As DAORecordset
        funVerificaDataNula = False
        If Not supCreateRecordset("select dtFim " & " " & _
                         "FROM " & dsTabela & " " & _
                        "WHERE CdTipoEfetividade = " & cdtipoEfetividade, 0, _
                        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpEfetividade) Then

            ' The recordset is read only when supCreateRecordset returns False, which is how every
            ' query in this class treats success.
            If Not snpEfetividade.EOF Then
                If IsNull(snpEfetividade.Fields("dtFim").Value) Then
                    funVerificaDataNula = True
                End If
            End If
            snpEfetividade.Close()
        End If
    End Function

    ''' <summary>
    ''' Gets February's length by counting days from 1 February to 1 March of the given year, so
    ''' leap years are handled by the date library and not by a rule here.
    ''' </summary>
    Private Function RetornaDiasFevereiro(ByVal Pano As Short) As Short
        Dim PData1 As Date
        Dim PData2 As Date
        Dim PDias As Short


        'Data Inicial  dia 01 / 02 / ANO
        PData1 = VB6Methods.Format6("01/02/" & Pano, Nothing, 0, 0)

        'Data Final  dia 01 / 03 / ANO
        PData2 = VB6Methods.Format6("01/03/" & Pano, Nothing, 0, 0)

        ' Example: for 2024 the span 01/02 to 01/03 is 29 days; for 2023 it is 28.
        PDias = VB6VariantMethods.DateDiff6("d", PData1, PData2, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)

        RetornaDiasFevereiro = PDias

    End Function

    ''' <summary>
    ''' Validation is delegated to the shared controller; any exception goes to supTrataErro, not to
    ''' the caller.
    ''' </summary>
    Public Sub chkExceto_Click()
        Try
            supValidaCampo(chkExceto)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Each query below runs only if the previous one succeeded, so the grids are reset to one
    ''' blank row each only when all four lookups work.
    ''' </summary>
    Private Sub Inicializacao_de_Campos()
        Dim snpInstalacao As DAORecordset

        mskDtDe.Text = glbDtRef

        ' Period end is one day before the same day next month; with glbDtRef 01/03/2024 this
        ' gives 31/03/2024.
        mskdtAte.Text = DateAdd("d", -1, DateAdd("m", 1, glbDtRef))

        IncluiTexto()

        If Not supCreateRecordset("SELECT * " & " " & _
                        "FROM InstalacaoAtoLegal", 0, _
                        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpInstalacao) Then
            ' Defaults the text code to "0" so the later Texto query still has a value when
            ' InstalacaoAtoLegal has no row.
            glbParametro = "0"
            If Not snpInstalacao.EOF Then
                'num certidao
                mskNrCertidao.Text = snpInstalacao.Fields("NrCertidao").Value
                glfNrCertidao = snpInstalacao.Fields("NrCertidao").Value
                ' The two text codes go through globals because the next two Texto queries build
                ' their WHERE clauses from glbParametro and glbItemSelect.
                glbParametro = snpInstalacao.Fields("cdTextoCertidao").Value
                glbItemSelect = CStr(snpInstalacao.Fields("cdTextoGrade").Value)
            End If
            snpInstalacao.Close()
            If Not supCreateRecordset("SELECT * " & " " & _
                                "FROM Responsavel" & vbCrLf & _
                               "WHERE cdProcesso = 5", 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpInstalacao) Then
                If Not snpInstalacao.EOF Then
                    glfNmResponsalvel = snpInstalacao.Fields("nmResponsavel").Value
                    ' Registration is shown through the mask "@@@@@@-@" and then "/" and the
                    ' contract sequence number.
                    glfcdMatricContrResp = VB6Methods.Format6(snpInstalacao.Fields("cdMatriculaResp").Value, "@@@@@@-@", 0, 0) & "/" & snpInstalacao.Fields("sqContratoResp").Value
                End If
                snpInstalacao.Close()
                If Not supCreateRecordset("SELECT * " & " " & _
                                   "FROM Texto " & vbCrLf & _
                                  "WHERE cdTexto =" & glbParametro, 0, _
                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpInstalacao) Then
                    If Not snpInstalacao.EOF Then
                        'codigo texto
                        mskCdTexto.Text = snpInstalacao.Fields("cdTexto").Value
                        mskCdTexto.Description = snpInstalacao.Fields("NmTexto").Value
                    End If
                    snpInstalacao.Close()
                    If Not supCreateRecordset("SELECT * " & " " & _
                                        "FROM Texto" & vbCrLf & _
                                       "WHERE cdTexto =" & glbItemSelect, 0, _
                                        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpInstalacao) Then
                        If Not snpInstalacao.EOF Then
                            mskcdTextoGrade.Text = snpInstalacao.Fields("cdTexto").Value
                            mskcdTextoGrade.Description = snpInstalacao.Fields("NmTexto").Value

                        End If
                        snpInstalacao.Close()
                        ''inclusão automatica
                        mskNrCertidao.Enabled = False
                        optNroInformado.Value = True
                        ' Each array is cut back to the unused slot 0, and IncluiNovaLinha then
                        ' adds one blank row; glfControle is set before each call so that row
                        ' reaches the right array and grid.
                        ReDim glfAto(0)
                        glfControle = "Ato"
                        tgrAto.Clear()
                        tgrAto.Rows = 0
                        Call IncluiNovaLinha()
                        glfControle = "Documento"
                        ReDim glfDoc(0)
                        tgrDocto.Clear()
                        tgrDocto.Rows = 0
                        IncluiNovaLinha()
                        ReDim glfEfet(0)
                        glfControle = "Efetividade"
                        tgrEfetiv.Clear()
                        tgrEfetiv.Rows = 0
                        IncluiNovaLinha()


                    End If

                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Deletes the current row of the grid chosen by glfControle. It moves campo1 and campo2 of
    ''' every later element up one slot and then drops the last slot. Example: with 3 rows and row 2
    ''' current, element 3 moves into 2, the array shrinks to upper bound 2, and Rows becomes 2.
    ''' </summary>
    Private Sub excluilinha()

        If glfControle = "Ato" Then
            ' RowIndex 0 or less means no data row is selected, so nothing is removed.
            If tgrAto.RowIndex > 0 Then
                For x = tgrAto.RowIndex + 1 To tgrAto.Rows
                    glfAto(x - 1).campo1 = glfAto(x).campo1
                    glfAto(x - 1).campo2 = glfAto(x).campo2
                Next
                ReDim Preserve glfAto(UBound6(glfAto, 1) - 1)
                ' When the last real row is deleted, a blank row is added back so the grid never
                ' ends up with zero rows.
                If UBound6(glfAto, 1) = 0 Then
                    IncluiNovaLinha()
                Else
                    tgrAto.Rows = UBound6(glfAto, 1)
                    tgrAto.Refresh(0)
                End If
            End If
        End If
        If glfControle = "Documento" Then
            If tgrDocto.RowIndex > 0 Then
                For x = tgrDocto.RowIndex + 1 To tgrDocto.Rows
                    glfDoc(x - 1).campo1 = glfDoc(x).campo1
                    glfDoc(x - 1).campo2 = glfDoc(x).campo2
                Next
                ReDim Preserve glfDoc(UBound6(glfDoc, 1) - 1)
                If UBound6(glfDoc, 1) = 0 Then
                    IncluiNovaLinha()
                Else
                    tgrDocto.Rows = UBound6(glfDoc, 1)
                    tgrDocto.Refresh(0)
                End If
            End If
        End If
        If glfControle = "Efetividade" Then
            If tgrEfetiv.RowIndex > 0 Then
                For x = tgrEfetiv.RowIndex + 1 To tgrEfetiv.Rows
                    glfEfet(x - 1).campo1 = glfEfet(x).campo1
                    glfEfet(x - 1).campo2 = glfEfet(x).campo2
                Next
                ReDim Preserve glfEfet(UBound6(glfEfet, 1) - 1)
                If UBound6(glfEfet, 1) = 0 Then
                    IncluiNovaLinha()
                Else
                    tgrEfetiv.Rows = UBound6(glfEfet, 1)
                    tgrEfetiv.Refresh(0)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Appends one blank element to the array chosen by glfControle and sets that grid's Rows to
    ''' the new upper bound; any other glfControle value changes nothing.
    ''' </summary>
    Private Sub IncluiNovaLinha()
        If glfControle = "Ato" Then
            '+1
            ReDim Preserve glfAto(UBound6(glfAto, 1) + 1)
            tgrAto.Rows = UBound6(glfAto, 1)
        End If
        If glfControle = "Documento" Then
            ReDim Preserve glfDoc(UBound6(glfDoc, 1) + 1)
            tgrDocto.Rows = UBound6(glfDoc, 1)
        End If
        If glfControle = "Efetividade" Then
            ReDim Preserve glfEfet(UBound6(glfEfet, 1) + 1)
            tgrEfetiv.Rows = UBound6(glfEfet, 1)
        End If

    End Sub

    ''' <summary>
    ''' Appends the JoinVerbas codes for report 2 to the arrays without clearing them first: type 1
    ''' to acts, 2 to documents, 3 to effectiveness. Each step runs only if the previous query
    ''' succeeded.
    ''' </summary>
    Private Sub Leitura()
        Dim snp As DAORecordset

        If Not supCreateRecordset("SELECT * " & " " & _
                        "FROM JoinVerbas" & _
                       " WHERE cdRelatorio = 2 " & _
                         "AND cdTipo      = 1 " & _
                    "ORDER BY cdVerba ", 0, _
                        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snp) Then
            ' Set before the IncluiNovaLinha call after the loop so the trailing blank row lands
            ' in glfAto.
            glfControle = "Ato"
            If Not snp.EOF Then
                While Not snp.EOF
                    ReDim Preserve glfAto(UBound6(glfAto, 1) + 1)
                    glfAto(UBound6(glfAto, 1)).campo1 = snp.Fields("cdVerba").Value
                    ' campo2 holds whatever Procuraverba returns for the code.
                    glfAto(UBound6(glfAto, 1)).campo2 = Procuraverba(snp.Fields("cdVerba").Value, " ")
                    ' A null operation defaults to "+", and a null value type defaults to "VM";
                    ' the document block below uses a single space instead of "VM".
                    glfAto(UBound6(glfAto, 1)).campo3 = IIf(IsNull(snp.Fields("inOperacao").Value), "+", snp.Fields("inOperacao").Value)
                    glfAto(UBound6(glfAto, 1)).campo4 = IIf(IsNull(snp.Fields("InValor").Value), "VM", snp.Fields("InValor").Value)
                    snp.MoveNext()
                End While
            End If
            snp.Close()
            ' After the loaded rows a blank row is added for new input, and the grid is refreshed
            ' and moved to its last line.
            Call IncluiNovaLinha()
            tgrAto.Refresh(0)
            supTGPosicionaUltimaLinha(tgrAto)
            If Not supCreateRecordset("SELECT *" & " " & _
                                    "FROM JoinVerbas" & _
                                   " WHERE cdRelatorio = 2 " & _
                                         "AND cdTipo      = 2 " & _
                                    "ORDER BY cdVerba ", 0, _
                        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snp) Then
                ' The document list follows the act list, so a failed act query also leaves
                ' documents and effectiveness unloaded.
                glfControle = "Documento" 'ds do doc de ato legal ???????
                If Not snp.EOF Then
                    While Not snp.EOF
                        ReDim Preserve glfDoc(UBound6(glfDoc, 1) + 1)
                        glfDoc(UBound6(glfDoc, 1)).campo1 = snp.Fields("cdVerba").Value
                        glfDoc(UBound6(glfDoc, 1)).campo2 = Procuraverba(snp.Fields("cdVerba").Value, " ")
                        glfDoc(UBound6(glfDoc, 1)).campo3 = IIf(IsNull(snp.Fields("inOperacao").Value), "+", snp.Fields("inOperacao").Value)
                        glfDoc(UBound6(glfDoc, 1)).campo4 = IIf(IsNull(snp.Fields("InValor").Value), " ", snp.Fields("InValor").Value)
                        snp.MoveNext()
                    End While

                End If

                snp.Close()
                Call IncluiNovaLinha()
                tgrDocto.Refresh(0)
                supTGPosicionaUltimaLinha(tgrDocto)
                If Not supCreateRecordset("SELECT * " & " " & _
                                        "FROM JoinVerbas" & _
                                       " WHERE cdRelatorio = 2 " & _
                                         "AND cdTipo      = 3 " & _
                                    "ORDER BY cdVerba ", 0, _
                        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snp) Then
                    ' The effectiveness list loads last; its campo4 falls back to "VM" as in the
                    ' act list.
                    glfControle = "Efetividade"
                    If Not snp.EOF Then
                        While Not snp.EOF
                            ReDim Preserve glfEfet(UBound6(glfEfet, 1) + 1)
                            glfEfet(UBound6(glfEfet, 1)).campo1 = snp.Fields("cdVerba").Value
                            glfEfet(UBound6(glfEfet, 1)).campo2 = Procuraverba(snp.Fields("cdVerba").Value, " ")
                            glfEfet(UBound6(glfEfet, 1)).campo3 = IIf(IsNull(snp.Fields("inOperacao").Value), "+", snp.Fields("inOperacao").Value)
                            glfEfet(UBound6(glfEfet, 1)).campo4 = IIf(IsNull(snp.Fields("InValor").Value), "VM", snp.Fields("InValor").Value)
                            snp.MoveNext()
                        End While

                    End If
                    snp.Close()
                    Call IncluiNovaLinha()
                    tgrEfetiv.Refresh(0)
                    supTGPosicionaUltimaLinha(tgrEfetiv)
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Tab 0 maps to acts, tab 1 to effectiveness and tab 2 to documents; any other tab leaves
    ''' glfControle as it was.
    ''' </summary>
    Public Sub picTabs_Click(ByRef PreviousTab As Short)
        Try
            Select Case picTabs.Tab
                Case 0
                    glfControle = "Ato"
                    supVoltaCampo(tgrAto)
                Case 1
                    glfControle = "Efetividade"
                    supVoltaCampo(tgrEfetiv)
                Case 2
                    glfControle = "Documento"
                    supVoltaCampo(tgrDocto)
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub tgrDocto_CellChange()
        Try
            supTGCellChange(tgrDocto)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' A click in the description column of a row with no code sends focus back to the code column,
    ''' so a description is never entered before a code.
    ''' </summary>
    Public Sub tgrDocto_Click()
        Try
            Select Case tgrDocto.ColumnIndex
                Case 2 To 2
                    ' RowIndex indexes glfDoc directly, which relies on slot 0 being unused and
                    ' Rows equalling the upper bound.
                    If glfDoc(tgrDocto.RowIndex).campo1 = "" Then
                        tgrDocto.ColumnIndex = 1
                    End If
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The button in column 1 opens the shared lookup, which is set up entirely through globals:
    ''' connection, title, table, columns, widths, return field and SQL for document types with a
    ''' code above zero.
    ''' </summary>
    Public Sub tgrDocto_ButtonClick()
        Try
            If tgrDocto.ColumnIndex = 1 Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Tipo Documento Legal"
                glbNomeTabela = "TipoDocumentoLegal"
                glbCampo = "cdTipoDocumentoLegal @DsTipoDocumentoLegal "
                glbNomeColunas = "[Código] [Descrição]"
                glbTamanhoColunas = "8 20"
                glbRetorno = "cdTipoDocumentoLegal"
                glbSQL = "SELECT * " & vbCrLf & _
                         "                            FROM TipoDocumentoLegal " & vbCrLf & _
                         "                           WHERE CdTipoDocumentoLegal > 0 " & vbCrLf & _
                         "                        ORDER BY CdTipoDocumentoLegal"
                supConsultaTabela("", Nothing)
                ' A non-empty selection is written into the grid and Tab is sent to move to the
                ' next cell; glbItemSelect is then set to null so a later check does not reuse
                ' this choice.
                If glbItemSelect <> "" Then
                    supTGItemSelect(tgrDocto)
                    modRotinas.SendKeys("{TAB}", False)
                    glbItemSelect = VB6VariantMethods.Null6
                End If
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The grid calls this to draw each cell; only columns 1 and 2 are filled from glfDoc, and for
    ''' other columns Value is left as passed in.
    ''' </summary>
    Public Sub tgrDocto_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String)
        Try
            Select Case Col
                Case 1
                    Value = glfDoc(Row).campo1
                Case 2
                    Value = glfDoc(Row).campo2
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub tgrDocto_Enter()
        Try
            supTGGotFocus(tgrDocto)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' glfControle is set first because IncluiNovaLinha decides which array to grow from its value.
    ''' </summary>
    Public Sub tgrDocto_RowInsert(ByVal Row As Integer)
        Try
            glfControle = "Documento"
            IncluiNovaLinha()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
