' Helpers for generating the DIRF. They read the database version, run the file dialog and load
' the DIRF field parameter table into glfTabSelecao. They also rebuild the TabelaValidaDIRF
' working table, narrow an employee's processing period after transfers, handle disk swaps and
' manage the output file name text box. The routines share state through the form-level glf*
' fields and the global glb* connection values rather than parameters. Each caller has to set that
' state first. TabelaValidaDIRFCria reads glfNomeTabelaDirf, glfAnoBase and
' dadosSelecaoFuncionario, and TestaTransferencia expects snpDirf to be positioned on the employee
' row being processed.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.SUMensagem
Imports GP.Comum
Imports GP.Selecao

Partial Public Class clrGeracaoDirf
    Inherits SULibrary.SUControlador

    '----------------------------------------------------------------------------------
    'Parâmetros definidos por etiqueta e formatação.
    '----------------------------------------------------------------------------------

    Public WithEvents cmd As SUControls.SUCommonDialog

    ''' <summary>
    ''' Returns nrVersao from the first row of VersaoBanco, or -1 when the recordset cannot be
    ''' opened, the table is empty or the column is null. Because of On Error Resume Next, a runtime
    ''' error also leaves the preset -1 in place.
    ''' </summary>
    Private Function RetornaVersao() As Integer
        'DESCRIÇÃO DA ROTINA:
        'Esta rotina deve retornar a versão do banco de dados ativa no NH
        '--------------------------------------------------------------------------------------
        Dim sSql As String
        Dim snp As DAORecordset

        RetornaVersao = -1
        On Error Resume Next

        sSql = "SELECT * FROM VersaoBanco"
        If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, snp) Then Exit Function
        With snp
            If Not .EOF Then
                If IsNull((!nrVersao.Value)) Then
                    RetornaVersao = -1
                Else
                    RetornaVersao = (snp!nrVersao.Value)
                End If
            End If

            .Close()
        End With
    End Function

    ''' <summary>
    ''' Returns -1 when a file was chosen and 0 on cancel, error, empty file name or, for actions
    ''' above 1, a file that does not exist. On success it also records the current drive and
    ''' directory in glfDrive and glfNmDiretorio for later use.
    ''' </summary>
    Private Function Seleciona_Arquivo(pFlags As Integer, pDefaultExt As String, pFilename As String, pDialogTitle As String, pFilterIndex As Short, pFilter As String, pAction As Short) As Short
        'DESCRIÇÃO DA ROTINA:
        'Rotina responsável pela seleção e validação dos arquivos a serem importados no ambiente NH
        '--------------------------------------------------------------------------------------

        Seleciona_Arquivo = -1
        On Error Resume Next

        ' With CancelError on, pressing Cancel raises an error instead of returning quietly. On
        ' Error Resume Next swallows it, and the Err.Number test below turns it into a 0 result.
        cmd.CancelError = True
        cmd.Flags = pFlags
        cmd.DefaultExt = pDefaultExt
        cmd.FileName = pFilename
        cmd.DialogTitle = pDialogTitle
        cmd.FilterIndex = pFilterIndex
        cmd.Filter = pFilter
        cmd.InitDir = CurDir6("")
        cmd.Action = pAction

        ' Any error raised while setting the dialog properties or opening the dialog lands here
        ' too, not just a cancel.
        If Err.Number Then
            Seleciona_Arquivo = 0
            Exit Function
        End If

        If cmd.FileName = "" Then
            Seleciona_Arquivo = 0
            Exit Function
        End If

        On Error Resume Next
        ' For action values greater than 1, the chosen path must already exist on disk, otherwise
        ' the selection is rejected with 0.
        If pAction > 1 Then
            If Dir6(cmd.FileName, FileAttribute.Normal) = "" Then
                Seleciona_Arquivo = 0
                Exit Function
            End If
        End If

        ' Takes the first two characters of the current directory, so a directory such as C:\Dados
        ' yields C: as the drive.
        glfDrive = VB.Left(CurDir6(""), 2)
        glfNmDiretorio = CurDir6("")
    End Function

    ''' <summary>
    ''' Builds glfTabSelecao with one entry per CampoBaseDadosDirf row, ordered by dsCampo. A row
    ''' with any required column null is reported and left unfilled. Otherwise its type, size,
    ''' decimals, key flag and a zero default for numeric fields are copied. The Finally block
    ''' closes the recordset even if a row throws.
    ''' </summary>
    Private Sub subMoveParametrosBoletimForm()
        '--------------------------------------------------------------------------------------
        'DESCRIÇÃO DA ROTINA:
        'Consiste o conteudo da tabela de parâmetro da DIRF
        '--------------------------------------------------------------------------------------
        Dim rs As DAORecordset
        Dim sSql As String
        Dim sIdentificacao As String
        Dim nIndice As Short

        sIdentificacao = ""
        sSql = "SELECT * " & " FROM CampoBaseDadosDirf" & " ORDER BY CampoBaseDadosDirf.dsCampo"
        If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, rs) Then Exit Sub

        With rs
            Try
                nIndice = -1
                Do While Not .EOF
                    sIdentificacao = ""
                    nIndice = nIndice + 1
                    ' The array grows for every row, including rejected ones, so entry indexes
                    ' stay aligned with row order and a rejected row leaves an entry with default
                    ' fields.
                    ReDim Preserve glfTabSelecao(nIndice)
                    If IsNull(!dsCampo.Value) Then
                        ' Each missing item is appended with a leading comma. Null tpCampo and
                        ' nrTamanho together give ", Tipo de campo, Tamanho do campo", which is
                        ' inserted into the warning text as is.
                        sIdentificacao = sIdentificacao & ", " & "Descrição do Campo"
                    End If
                    If IsNull(!tpCampo.Value) Then
                        sIdentificacao = sIdentificacao & ", " & "Tipo de campo"
                    End If
                    If IsNull(!nrTamanho.Value) Then
                        sIdentificacao = sIdentificacao & ", " & "Tamanho do campo"
                    End If
                    If IsNull((!nrDecimais.Value)) Then
                        sIdentificacao = sIdentificacao & ", " & "Quantidade de decimais"
                    End If
                    If IsNull(!nmCampo.Value) Then
                        sIdentificacao = sIdentificacao & ", " & "Identificação do campo inexistente"
                    End If
                    If sIdentificacao <> "" Then
                        ' The flag is only set here and never cleared in this routine, so one bad
                        ' row leaves it at -1 after the load.
                        glfParametrosInvalidos = -1
                        Call supSMsgBox("Parâmetro(s) do campo " & !nrCampoBoletim.Value & " com valores inválidos em: " & sIdentificacao & ".", 48)
                    Else
                        glfTabSelecao(nIndice).nrCampoBoletim = !cdCampo.Value
                        glfTabSelecao(nIndice).dsLabelTela = !dsCampo.Value
                        glfTabSelecao(nIndice).tpCampo = !tpCampo.Value
                        glfTabSelecao(nIndice).vlTamanhoCampo = !nrTamanho.Value
                        glfTabSelecao(nIndice).vlDecimaisCampo = !nrDecimais.Value
                        ' Any cdChaveEstrangeira whose Val is nonzero marks the field for
                        ' consistency checking with S. Zero or non-numeric text gives N.
                        If Val((!cdChaveEstrangeira.Value)) Then
                            glfTabSelecao(nIndice).idConsistencia = "S"
                        Else
                            glfTabSelecao(nIndice).idConsistencia = "N"
                        End If
                        glfTabSelecao(nIndice).dsIdentificacaoCampo = (!nmCampo.Value)
                        If !tpCampo.Value = "N" Then
                            Select Case !nrDecimais.Value
                                Case 0
                                    glfTabSelecao(nIndice).dsConteudo = 0
                                Case 1
                                    glfTabSelecao(nIndice).dsConteudo = "0,0"
                                Case 2
                                    glfTabSelecao(nIndice).dsConteudo = "0,00"
                                Case 3
                                    glfTabSelecao(nIndice).dsConteudo = "0,000"
                                Case 4
                                    glfTabSelecao(nIndice).dsConteudo = "0,0000"
                            End Select
                            ' This final assignment decides the numeric default. For nrDecimais =
                            ' 3, String.Format builds "0," plus three zeros, giving "0,000", and
                            ' zero decimals stores the number 0.
                            If !nrDecimais.Value = 0 Then
                                glfTabSelecao(nIndice).dsConteudo = 0
                            Else
                                glfTabSelecao(nIndice).dsConteudo = String.Format("0,{0}", New String("0"c, CInt(!nrDecimais.Value)))
                            End If
                        End If
                        glfTabSelecao(nIndice).dsIdentificacaoCampo = If(IsNull(!nmCampo.Value), " ", !nmCampo.Value)
                    End If
                    .MoveNext()
                Loop
            Finally
                .Close()
            End Try
        End With
    End Sub

    ''' <summary>
    ''' Drops every constraint attached to TabelaValidaDIRF, drops and recreates the table with a
    ''' clustered key on cdPessoa, cdMatricula and sqContrato, then fills it. Rows come from
    ''' Funcionario joined to the DIRF table named in glfNomeTabelaDirf, filtered by the employee
    ''' selection. On Error Resume Next lets failures in later steps fall through to the next step.
    ''' </summary>
    Private Sub TabelaValidaDIRFCria()
        '-----------------------------------------------------------------------------
        'DESCRIÇÃO DA ROTINA:
        'Cria a tabela de vínculos válidos para acesso às Informações da DIRF
        '-----------------------------------------------------------------------------
        On Error Resume Next
        Dim sAux As String
        Dim sSql As String
        Dim sSqlMatricula As String
        Dim rs As DAORecordset

        sAux = ""
        sSql = "SELECT *" & vbCrLf & _
            "            FROM sysobjects" & vbCrLf & _
            "            WHERE parent_obj IN (" & vbCrLf & _
            "            " & vbTab & vbTab & "SELECT sysindexes.id" & vbCrLf & _
            "            " & vbTab & vbTab & "FROM sysindexes" & vbCrLf & _
            "            " & vbTab & vbTab & vbTab & ",sysobjects" & vbCrLf & _
            "            " & vbTab & vbTab & "WHERE sysobjects.id = sysindexes.id" & vbCrLf & _
            "            " & vbTab & vbTab & vbTab & "AND sysobjects.name = 'TabelaValidaDIRF')"
        ' Looks for objects whose parent is TabelaValidaDIRF. If there are none, the sysindexes
        ' entries of the table are used instead. Either way each returned name is dropped as a
        ' constraint before the table itself is dropped.
        If supCreateRecordset(sSql, &H280, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, rs) Then
            If rs.EOF Then
                sSql = "SELECT sysindexes.*" & vbCrLf & _
                    "                    FROM sysindexes" & vbCrLf & _
                    "                    " & vbTab & ",sysobjects" & vbCrLf & _
                    "                    WHERE sysobjects.id = sysindexes.id" & vbCrLf & _
                    "                    " & vbTab & "AND sysobjects.name = 'TabelaValidaDIRF'"
                If supCreateRecordset(sSql, &H280, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, rs) Then
                    Do While Not rs.EOF
                        sSql = "ALTER TABLE TabelaValidaDIRF "
                        sSql = sSql & ("DROP CONSTRAINT " & rs!Name.Value)
                        Call supCreateRecordset(sSql, &H280, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma)
                        rs.MoveNext()
                    Loop
                End If
            Else
                Do While Not rs.EOF
                    sSql = String.Format("ALTER TABLE TabelaValidaDIRF DROP CONSTRAINT {0}", rs!Name.Value)
                    Call supCreateRecordset(sSql, &H280, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma)
                    rs.MoveNext()
                Loop
            End If
            rs.Close()
        End If
        'FIM ROTINA PARA DELETAR PK---------------------------------------------------------------------
        sSql = "SELECT count(*) AS numero" & vbCrLf & _
            "            FROM sysobjects" & vbCrLf & _
            "            WHERE Name = 'TabelaValidaDIRF'"
        ' The table is dropped only when sysobjects reports it exists. If the count query fails,
        ' the routine ends without recreating anything.
        If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, rs) Then Exit Sub
        If rs!Numero.Value > 0 Then
            sSql = "DROP TABLE TabelaValidaDIRF"
            If Not supCreateRecordset(sSql, &H80, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then Exit Sub
        End If
        rs.Close()
        'CRIA TABELA "TabelaValidaDIRF"-------------------------------------------------------------------
        sSql = "CREATE TABLE TabelaValidaDIRF ("
        sSql = sSql & "cdPessoa float NOT NULL,"
        sSql = sSql & "cdMatricula float NOT NULL,"
        sSql = sSql & "sqContrato SMALLINT NOT NULL,"
        sSql = sSql & "cdFilial SMALLINT,"
        sSql = sSql & "cdLocal SMALLINT,"
        sSql = sSql & "dtAdmissao DateTime,"
        sSql = sSql & "dtRescisao DateTime,"
        sSql = sSql & "cdVinculoEmpregaticio SMALLINT)"
        Call supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma)
        'CRIA PK DA TABELA "TabelaValidaDIRF"-------------------------------------------------------------
        sSql = "ALTER TABLE TabelaValidaDIRF WITH NOCHECK ADD"
        sSql = sSql & " CONSTRAINT PK_TabelaValidaDIRF PRIMARY KEY CLUSTERED"
        sSql = sSql & " (cdPessoa,cdMatricula,sqContrato)"
        Call supCreateRecordset(sSql, &H200, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma)
        'POPULA TABELA "TabelaValidaDIRF"-----------------------------------------------------------------
        sSql = "INSERT INTO TabelaValidaDIRF SELECT DISTINCT"
        sSql = sSql & " Funcionario.cdPessoa,"
        sSql = sSql & " Funcionario.cdMatricula,"
        sSql = sSql & " Funcionario.sqContrato,"
        sSql = sSql & " Funcionario.cdFilial,"
        sSql = sSql & " Funcionario.cdLocal,"
        sSql = sSql & " Funcionario.dtAdmissao,"
        sSql = sSql & " Funcionario.dtRescisao,"
        sSql = sSql & " Funcionario.cdVinculoEmpregaticio"
        sSql = sSql & " FROM Funcionario, " & glfNomeTabelaDirf
        sSql = sSql & " Where "
        ' Forces the shared selection object to include dismissed employees before the filter text
        ' is built. The change stays on dadosSelecaoFuncionario after this routine returns.
        dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
        sAux = funSQLSelecao("Funcionario", dadosSelecaoFuncionario)
        ' Removes the first four characters of the filter text before appending it right after
        ' WHERE.
        sAux = Mid(sAux, 5)
        sSql = sSql & sAux
        ' Keeps only contracts admitted in or before the base year. The two join conditions below
        ' tie each employee contract to its row in the DIRF table.
        sSql = sSql & " and (year(Funcionario.DtAdmissao) <= " & glfAnoBase & ")"
        sSql = sSql & " and (Funcionario.cdMatricula = " & glfNomeTabelaDirf & ".cdMatricula"
        sSql = sSql & " and  Funcionario.sqContrato = " & glfNomeTabelaDirf & ".sqContrato)"

        'SELECAO POR EMPRESA AGRUPADA
        If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "M" Then
            ' When filtering by registration number, each selected registration (indexes from 1)
            ' is expanded before the main INSERT runs, so these temporary rows exist first.
            If UBound6(dadosSelecaoFuncionario.SelecaoMatricula, 1) > 0 Then

                Dim X As Short

                For X = 1 To UBound6(dadosSelecaoFuncionario.SelecaoMatricula, 1)

                    sSqlMatricula = "SELECT FUNCIONARIO.cdMatricula, FUNCIONARIO.sqContrato FROM FUNCIONARIO "
                    'RETIRANDO FUNCIONARIOS DE DEMAIS EMPRESAS
                    If UBound6(glfArrayEmpresaAgrupada, 1) = 1 Then
                        ' Only when glfArrayEmpresaAgrupada has upper bound 1 is the query limited
                        ' to contracts of the same person as the selected registration, excluding
                        ' those matched by the filter text from its ninth character on. Otherwise
                        ' no WHERE clause is added.
                        sSqlMatricula = sSqlMatricula & "  WHERE  FUNCIONARIO.CDPESSOA IN (SELECT DISTINCT CDPESSOA FROM FUNCIONARIO WHERE CDMATRICULA = " & dadosSelecaoFuncionario.SelecaoMatricula(X).cdMatricula
                        sSqlMatricula = sSqlMatricula & " and sqContrato  =  " & dadosSelecaoFuncionario.SelecaoMatricula(X).Sqcontrato & " )"
                        sSqlMatricula = sSqlMatricula & " and not exists " & Mid(sAux, 9)
                    End If
                    '-----------------------------------

                    If Not supCreateRecordset(sSqlMatricula, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, rs) Then Exit Sub
                    With rs

                        Do While Not .EOF

                            sSqlMatricula = "INSERT INTO TMPSELECAOMATRICULA VALUES ("
                            ' Each row is keyed by the current user codes, so rows from different
                            ' users stay separate in TMPSELECAOMATRICULA.
                            sSqlMatricula = sSqlMatricula & (glbCdUsuario & ", " & glbNrUsuario & ", " & !cdMatricula.Value & ", " & !sqContrato.Value & ")")
                            If Not supCreateRecordset(sSqlMatricula, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma) Then
                                ' An ODBC error number of 3146 is ignored and the loop continues.
                                ' Any other failure leaves the routine before the TabelaValidaDIRF
                                ' INSERT is executed.
                                If glbNrErroODBC = 3146 Then
                                Else
                                    Exit Sub
                                End If
                            End If

                            .MoveNext()
                        Loop

                    End With
                Next
            End If
        End If

        'FIM SELECAO POR EMPRESA AGRUPADA
        '-----------------------------------------------------------------------
        'fim populacao da tabela
        Call supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbExecute, glbPlataforma)
    End Sub

    ''' <summary>
    ''' Sets the processing period to the first and last day of glfAnoBase, then scans the base-year
    ''' transfer history of the current snpDirf contract to another company. Rows whose InServico is
    ''' A are skipped. An O transfer in a later year ends the routine, and one in the base year
    ''' moves glfDtInicio to the transfer date.
    ''' </summary>
    Private Sub TestaTransferencia()
        '-----------------------------------------------------------------------------
        'DESCRIÇÃO DA ROTINA:
        'Verifica se não houve transferência dentro do período dos apontamentos
        '-----------------------------------------------------------------------------

        Dim sSql As String
        Dim rs As DAORecordset

        '// RESPONSÁVEL PELA INICIALIZAÇÃO DE VARIÁVEIS DA ROTINA
        glfDtInicio = Format6("01/01/" & glfAnoBase, "dd/mm/yyyy", 0, 0)
        glfDtFim = Format6("31/12/" & glfAnoBase, "dd/mm/yyyy", 0, 0)
        ' glfCdEmpresaOutra caches the company already opened, so AbreEmpresaProcessa runs only
        ' when the current DIRF row belongs to a different company.
        If snpDirf!cdEmpresa.Value <> glfCdEmpresaOutra Then
            glfCdEmpresaOutra = snpDirf!cdEmpresa.Value
            Call AbreEmpresaProcessa()
        End If
        ' The transfer type literal is wrapped in double quotes, so the SQL compares
        ' TpTransferencia with "E".
        sSql = "SELECT  DtTransferencia, inTransferencia, InServico " & _
            " FROM HistoricoLotacao " & _
            " WHERE HistoricoLotacao.cdmatricula = " & snpDirf!cdMatricula.Value & _
            " AND HistoricoLotacao.sqContrato = " & snpDirf!sqContrato.Value & _
            " AND Year(HistoricoLotacao.dtTransferencia) = " & Year(CDate6(glfDtInicio)) & _
            " AND HistoricoLotacao.cdEmpresaTransf <> " & glbCdEmpresa & _
            " AND HistoricoLotacao.TpTransferencia = " & """" & "E" & """"

        If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, rs) Then Exit Sub

        With rs
            Try
                Do While Not .EOF
                    If !InServico.Value <> "A" Then
                        If !inTransferencia.Value = "D" Then
                            If Year(CDate6(glfDtInicio)) > Year(CDate6(!DtTransferencia.Value)) Then
                                Exit Do
                            End If
                        Else
                            If !inTransferencia.Value = "O" Then
                                If Year(CDate6(glfDtInicio)) <= Year(CDate6((!DtTransferencia.Value))) Then
                                    If Year(CDate6(glfDtInicio)) < Year((CDate6(!DtTransferencia.Value))) Then
                                        Call .Close()
                                        Exit Sub
                                    End If

                                    ' Later O rows overwrite glfDtInicio again, so the last
                                    ' matching row in recordset order decides the start date.
                                    glfDtInicio = Format6(!DtTransferencia.Value, "dd/mm/yyyy", 0, 0)
                                End If
                            End If
                        End If
                    End If
                    .MoveNext()
                Loop
            Finally
                .Close()
            End Try
        End With
    End Sub

    ''' <summary>
    ''' Asks for disk glfNroDisco and deletes the file currently named in txtNMArquivo. Errors are
    ''' ignored, so a missing file does not stop it, and glfDiscoTrocado is then set to -1.
    ''' </summary>
    Private Sub TrocaDisco()
        Call supSMsgBox("Coloque o disco " & Trim(CStr(glfNroDisco)) & " no drive!", 48)
        On Error Resume Next
        Call Kill(txtNMArquivo.Text)
        glfDiscoTrocado = -1
    End Sub

    ''' <summary>
    ''' Shows the format and label descriptions configured in InstalacaoDirf for the base year and
    ''' loads glfNrBytesRegistro from the format. It then proposes a default output path if the box
    ''' is empty. snpInstalacaoDirf stays open at form level, and a failed query exits before any
    ''' default path is set.
    ''' </summary>
    Public Sub txtnmArquivo_Enter()
        Try
            If Not supCreateRecordset("Select * from InstalacaoDirf where dtAnoBase = " & glfAnoBase, 0, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, snpInstalacaoDirf) Then Exit Sub

            If Not (snpInstalacaoDirf.EOF) Then
                ' A cdFormato of zero means nothing is configured, so neither description is
                ' loaded and glfNrBytesRegistro keeps its previous value.
                If Not (snpInstalacaoDirf!cdFormato.Value = 0) Then
                    If Not supCreateRecordset("SELECT * FROM FormatacaoDirf WHERE cdFormatacao = " & snpInstalacaoDirf!cdFormato.Value & _
                        " AND cdTipoFormatacao = " & glbTipoFormatacao, 0, glbDataBaseEmpresa, _
                        glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, snpWk) Then Exit Sub
                    With snpWk
                        Try
                            lbldsFormatacao.Caption = snpInstalacaoDirf!cdFormato.Value & " - " & !dsFormatacao.Value
                            glfNrBytesRegistro = !nrTamanhoRegistro.Value
                        Finally
                            .Close()
                        End Try
                    End With

                    If Not supCreateRecordset("SELECT * FROM ParametroRelatorio " & _
                        " WHERE cdTipoRelatorio = 2" & _
                        " AND cdRelatorio = " & snpInstalacaoDirf!cdEtiqueta.Value _
                        , 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, snpWk) Then Exit Sub

                    With snpWk
                        Try
                            If Not .EOF Then
                                lbldsEtiqueta.Caption = snpInstalacaoDirf!cdEtiqueta.Value & " - " & !nmRelatorio.Value
                            End If
                        Finally
                            .Close()
                        End Try
                    End With
                End If
            End If
            ' A name the user already typed is kept. Only an empty box receives the default path.
            If Trim(txtNMArquivo.Text) <> "" Then Exit Sub
            If VB.Right(glbPathDatabase, 1) = "\" Then
                txtNMArquivo.Text = glbPathDatabase & Format6(glbCdEmpresa, "0000", 0, 0) & "\" & Trim(glfTxtNomeArq)
            Else
                txtNMArquivo.Text = glbPathDatabase & "\" & Format6(glbCdEmpresa, "0000", 0, 0) & "\" & Trim(glfTxtNomeArq)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub txtNMArquivo_KeyPress(ByRef KeyAscii As Short)
        'DESCRIÇÃO DO OBJETIVO DO EVENTO:
        'Rotina que é executada quando alguma tecla for pressionada.

        Try
            ' Allows backspace, tab, period, colon, backslash, ASCII letters and digits. Setting
            ' KeyAscii to 0 discards any other key, including spaces.
            Select Case KeyAscii

                Case 8, 9, 46, 58, 92, 97 To 122, 65 To 90, 48 To 57
                Case Else
                    KeyAscii = 0
            End Select

        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub txtNMArquivo_Leave()
        'DESCRIÇÃO DA ROTINA:
        'Rotina responsável pela validação do conteúdo do Campo txtNMArquivo
        '
        'DESCRIÇÃO DO TRATAMENTO DE ERRO:
        'Erros inesperados são tratados pela rotina de tratamento de erro padrão 'supTrataErro'.
        Try

            ' supCampoPreenchido is called only when supValidaCampo accepts the text box content.
            If Not supValidaCampo(txtNMArquivo) Then Exit Sub

            Call supCampoPreenchido(txtNMArquivo)

        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)
        End Try
    End Sub

End Class
