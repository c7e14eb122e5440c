' Generates the TCE-PE text file of earnings and deductions (vantagens e descontos) for the
' competence range chosen on screen, and offers a test hook that hands generation to an external
' extension controller. The generator gathers the logged-in company plus every grouped company and
' runs one query per company database into a shared work table. It then restores the home company
' database, writes one fixed-width line per work-table row and drops the table. The status panel
' and the cancel flag are checked throughout, so a cancel stops both the per-company queries and
' the writing loop.
Imports Torravo.GP.PrestacaoContas.Controller
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6FileMethods

Partial Public Class clrGeraTCEPE
    Inherits SULibrary.SUControlador

#Region "Variaveis Locais"
    ''' <summary>
    ''' Holds the on-screen selection; its dtDe and dtAte bound the competence dates read from
    ''' FICHAFINANCEIRA.
    ''' </summary>
    Private dadosSelecaoFuncionario As New Seleciona
    Private LocNm1Arquivo As New VB6FixedString(4)
    Private LocNm2Arquivo As New VB6FixedString(8)
    Private locSeparador As New VB6FixedString(1)
    Private locsgUF As New VB6FixedString(2)
#End Region

    Public WithEvents cmdTesteInterop As SUControls.ISUCommandButton

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

#Region "Functions"
    ''' <summary>
    ''' Returns 0 on failure or cancel and -1 on success, because True stored in a Short becomes -1.
    ''' </summary>
    Private Function funGeraCodigoVantagemDesconto() As Short
        pnlAviso.Caption = "Aguarde... Gerando Código de Vantagens e Descontos"
        funGeraCodigoVantagemDesconto = 0

        Dim SQL1 As String
        Dim alAgrupada() As Short
        ' Index 0 is never used and slot 1 is always the logged-in company, so the loops start at
        ' 1 and a UBound of 1 means there are no grouped companies.
        ReDim alAgrupada(1)
        alAgrupada(1) = glbCdEmpresa

        Dim i As Short

        'Preenche o Client Dataset com as empresas selecionadas para o processamento
        SQL1 = "SELECT * FROM SOLLERIO_EmpresaAgrupada"
        If Not supCreateRecordset(SQL1, RetornoPadrao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Forward_Only, glbPlataforma) Then Exit Function

        ' Each row of SOLLERIO_EmpresaAgrupada grows the array by one and is appended after the
        ' home company.
        Do While Not glbSnapShot.EOF
            ReDim Preserve alAgrupada(UBound6(alAgrupada, 1) + 1)
            alAgrupada(UBound6(alAgrupada, 1)) = glbSnapShot!cdEmpresaAgrupada.Value
            glbSnapShot.MoveNext()
        Loop

        ' The timer suffix gives each run its own work table name.
        locTabWorkAgr = "WorkCodigoVantagemDesconto" & Format6(Timer6(), "000000", 0, 0)
        'Processa as Empresas Selecionadas (na tela de seleção) ou Agrupadas
        For i = 1 To UBound6(alAgrupada, 1)
            If locCancela Then Exit For

            ' Later companies need their own database opened before querying, while the first uses
            ' the one already open.
            If i > 1 Then
                AbreDatabaseEmpresa(alAgrupada(i))
            End If

            SQL1 = ""
            ' Only the first pass creates the work table through SELECT INTO. Later passes append
            ' with INSERT, listing columns in the order the SELECT yields them: cdEmpresa, the
            ' four inner columns, then the two computed ones.
            If i <> 1 Then
                'insere os dados de cada agrupada apos o primeiro select.
                SQL1 = SQL1 & "INSERT INTO " & NomeDatabaseGPWork & ".DBO." & locTabWorkAgr & "([cdEmpresa],[CdVerbaSagres],[TpCategoria],[CdVerba],[DsVerba],[cdTipoVerba],[CdVerbaOrdenacao])"
            End If


            SQL1 = SQL1 & " SELECT DISTINCT " & CStr(alAgrupada(i)) & " as cdEmpresa, *, "
            ' Deductions (category D) get type 2 and every other category gets type 1. The sort
            ' key uses the Sagres code when one was assigned, else the plain verba code.
            SQL1 = SQL1 & "   CASE WHEN T.TpCategoria = 'D' THEN 2 ELSE 1 END as CdTipoVerba, "
            SQL1 = SQL1 & "   CASE WHEN CdVerbaSagres IS NOT NULL THEN CdVerbaSagres ELSE CdVerba END AS CdVerbaOrdenacao "
            If i = 1 Then
                SQL1 = SQL1 & " INTO " & NomeDatabaseGPWork & ".DBO." & locTabWorkAgr
            End If
            SQL1 = SQL1 & "   FROM ( "
            ' A verba found in more than one mapping table takes the first match, 900001 before
            ' 900002 before 900004, and none gives NULL.
            SQL1 = SQL1 & "     SELECT CASE WHEN SOLLERIO_Verba_GP.cdVerbaGP IS NOT NULL THEN 900001 "
            SQL1 = SQL1 & "                 WHEN SOLLERIO_VerbaRemunFolhaRescisao_GP.cdVerbaGP IS NOT NULL THEN 900002 "
            SQL1 = SQL1 & "                 WHEN SOLLERIO_VerbaRemun13_GP.cdVerbaGP IS NOT NULL THEN 900004 "
            SQL1 = SQL1 & "            END as CdVerbaSagres, "
            SQL1 = SQL1 & "            VERBA.TpCategoria, VERBA.CdVerba, VERBA.DsVerba "
            SQL1 = SQL1 & "       FROM FICHAFINANCEIRA "
            SQL1 = SQL1 & " INNER JOIN VERBA ON FICHAFINANCEIRA.cdVerba = VERBA.CdVerba "
            SQL1 = SQL1 & "  LEFT JOIN SOLLERIO_Verba_GP ON SOLLERIO_Verba_GP.cdVerbaGP = VERBA.CdVerba "
            SQL1 = SQL1 & "  LEFT JOIN SOLLERIO_VerbaRemunFolhaRescisao_GP ON SOLLERIO_VerbaRemunFolhaRescisao_GP.cdVerbaGP = VERBA.CdVerba "
            SQL1 = SQL1 & "  LEFT JOIN SOLLERIO_VerbaRemun13_GP ON SOLLERIO_VerbaRemun13_GP.cdVerbaGP = VERBA.CdVerba "
            SQL1 = SQL1 & "     WHERE 1 = 1 "

            ' Category F is left out and only competences from dtDe to dtAte inclusive are kept;
            ' DISTINCT collapses a verba repeated within that range.
            SQL1 = SQL1 & "       AND VERBA.TpCategoria <> 'F' "
            SQL1 = SQL1 & "       AND FICHAFINANCEIRA.dtCompetencia >= #" & Format6(CDate6(Me.dadosSelecaoFuncionario.dtDe), "mm/dd/yyyy", 0, 0) & "#"
            SQL1 = SQL1 & "       AND FICHAFINANCEIRA.dtCompetencia <= #" & Format6(CDate6(Me.dadosSelecaoFuncionario.dtAte), "mm/dd/yyyy", 0, 0) & "#"
            SQL1 = SQL1 & "  ) T "

            ' On a failed query the home company database is reopened before leaving, so the
            ' caller is not left on a grouped company's database.
            If Not supCreateRecordset(SQL1, RetornoPadrao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Static_KeySet, glbPlataforma, snpProcesso) Then
                AbreDatabaseEmpresa(glbCdEmpresa)
                Exit Function
            End If

        Next i

        AbreDatabaseEmpresa(glbCdEmpresa)

        If Not locCancela Then
            locTxtNomeArq = ""

            ' Example: UG 123 and competence 03/2017 give 000123032017CodigoVantagemDesconto.txt.
            locTxtNomeArq = Format6(glfcdUG, "000000", 0, 0) & Format6(mskdtCompetencia.FormattedText, "MMYYYY", 0, 0) & "CodigoVantagemDesconto.txt"

            locNroArquivo = AbreArquivo(locTxtNomeArq)

            ' AbreArquivo signals failure with -1, and the function then returns 0.
            If locNroArquivo = -1 Then
                Exit Function
            End If

            LocTotalReg = 0

            SQL1 = "Select * "
            SQL1 = SQL1 & " From " & NomeDatabaseGPWork & ".DBO." & locTabWorkAgr & " ORDER BY CdVerbaOrdenacao "
            If Not supCreateRecordset(SQL1, RetornoPadrao, glbDatabaseWork, glbDataBaseWorkODBC, Forward_Only, glbPlataforma, snpProcesso) Then Exit Function

            Do While Not snpProcesso.EOF

                If locCancela Then
                    Exit Do
                End If

                DoEvents6()
                LocTotalReg += 1
                pnlAviso.Caption = "Aguarde... Gerando Código de Vantagem e Desconto " & LocTotalReg & " de " &
                    snpProcesso.RecordCount
                ' Each line is 000000, a six-digit code, the one-digit type, the description
                ' padded to 100 characters and a trailing 000000, making 119 characters when the
                ' description fits in 100.
                LocRegistro = "000000"

                ' With several companies, verbas without a Sagres code get the two-digit company
                ' as a prefix, so company 3 with verba 125 gives 030125. A single company gives
                ' 000125, and Sagres code 900002 stays 900002.
                If Not IsNull(snpProcesso!CdVerbaSagres.Value) Then
                    LocRegistro = LocRegistro & Format6(snpProcesso!CdVerbaSagres.Value, "000000", 0, 0)
                ElseIf UBound6(alAgrupada, 1) = 1 Then
                    LocRegistro = LocRegistro & Format6(snpProcesso!cdverba.Value, "000000", 0, 0)
                Else
                    LocRegistro = LocRegistro & Format6(snpProcesso!cdEmpresa.Value, "00", 0, 0) & Format6(snpProcesso!cdverba.Value, "0000", 0, 0)
                End If
                LocRegistro = LocRegistro & snpProcesso!cdTipoVerba.Value
                LocRegistro = LocRegistro & Trim(snpProcesso!DsVerba.Value) &
                    Space(100 - Len6(Trim(snpProcesso!DsVerba.Value)))

                LocRegistro = LocRegistro & "000000"

                TiraEnter()
                FilePrintLine6(1, LocRegistro)

                snpProcesso.MoveNext()

            Loop
            snpProcesso.Close()
        End If

        FileClose6(locNroArquivo)

        If Not locCancela Then
            funGeraCodigoVantagemDesconto = True
        End If

        ' The work table is dropped once the file step ends, whether or not the run was cancelled.
        SQL1 = "Drop Table " & locTabWorkAgr
        supCreateRecordset(SQL1, RetornoDireto, glbDatabaseWork, glbDataBaseWorkODBC, Static_KeySet, glbPlataforma)

    End Function
#End Region
    Public Sub cmdTesteInterop_Click()
        ' The controller is late-bound through Object, so its members are resolved at run time.
        ' Nothing here means the extension DLL could not be loaded.
        Dim _Controller As Object = supCriaObjetoExtensao("Controller")
        Dim _Container As Object = Nothing

        Try
            If (_Controller Is Nothing) Then
                supSMsgBox("A Dll de geração do TCE-PE não está disponível", vbExclamation)
                Exit Sub
            End If

            _Controller.ConfiguraObserver(Form)

            ' Mid from position 6 drops the first five characters of the Connect string before a
            ' 30-second timeout is appended.
            Dim _connStr As String = Mid(glbDatabaseEmpresaODBC.Connect, 6) & ";Connection Timeout=30;"

            _Container = _Controller.CriaContainer
            _Container.SetData("ConnectionString", _connStr)

            _Container.SetData("Estado", "PE")
            _Container.SetData("Diretorio", "C:\tmp")
            _Container.SetData("DataReferencia", "01/01/2017")
            ' ArquivosGerar takes a semicolon-separated list of files to generate. The other
            ' values fix the state, output folder and reference date for this test.
            _Container.SetData("ArquivosGerar", "Servidor;Lotacao")

            ' The Boolean returned by Executar is not acted on.
            If _Controller.Executar(_Container) Then
            End If

            ' After the run the observer is detached from the form; an exception goes straight to
            ' supTrataErro instead.
            _Controller.ConfiguraObserver(Nothing)
            _Controller = Nothing
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    'Criada para fazer notificações em qualquer momento durante o processamento
    ''' <summary>
    ''' This lets any code raise Notifica so listeners receive status text.
    ''' </summary>
    Public Sub ChamaNotifica(ByVal parStatus As String)
        ' RaiseEvent does nothing when no handler is attached, so callers need not check for
        ' listeners.
        RaiseEvent Notifica(parStatus)
    End Sub

    ''' <summary>
    ''' Handler shape that takes a single status string, the same argument ChamaNotifica passes on.
    ''' </summary>
    Public Delegate Sub NotificaEventHandler(ByVal parStatus As String)

End Class
