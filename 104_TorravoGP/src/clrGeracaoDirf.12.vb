' Controller code for the DIRF generation form: it sets up the form's state, creates and drops
' scratch tables in the work database, and looks up DIRF field names. Form_Load sets
' glfPrimeiraVez to -1 so that the first Form_Paint runs the one-time setup. That setup reads the
' latest InstalacaoDirf row to fix glfAnoBase, the format label and the record size, then marks
' chkAgrupada when the company is grouped. glfAnoBase, set there, decides which columns
' CriaTabelaDirfAgrupada creates. Form_Unload restores the company database handles that
' Form_Paint saved and drops the scratch tables built by the Cria* functions.
Imports SULibrary

Partial Public Class clrGeracaoDirf
    Inherits SULibrary.SUControlador


#Region "Declaração de variáveis"

#End Region

#Region "Declaração de controles"
    ''' <summary>
    ''' Form_Paint checks this box when EmpresaAgrupadaDirf has a grouping row with
    ''' inEmpresaAgrupadora = -1 for the current company and base year.
    ''' </summary>
    Public WithEvents chkAgrupada As SUControls.ISUCheckBox
#End Region

#Region "Propriedades"


    ''' <summary>
    ''' Returns -1 on success and 0 on failure. It drops any existing DirfAgrupada, then builds a
    ''' CREATE TABLE whose columns depend on glfAnoBase. For each of VlMes1..VlMes13 there are 7
    ''' columns before 2010, 25 from 2010 and 28 from 2012. For 2012 that gives 13 × 28 = 364
    ''' monthly columns plus nrCPF.
    ''' </summary>
    Private Function CriaTabelaDirfAgrupada() As Short
        Dim glfSQL As New System.Text.StringBuilder

        Dim Parte As String
        ' --------------------------------------------------------------------------------
        ' Rotina.....: CriaTabelaDirfAgrupada
        ' Descrição..: Cria a tabela da dirf das empresas agrupadas
        ' --------------------------------------------------------------------------------

        CriaTabelaDirfAgrupada = -1
        ' Errors from the DROP are ignored, so a missing DirfAgrupada table does not stop
        ' creation.
        On Error Resume Next

        SULibrary.modSUSQL.supCreateRecordset("DROP TABLE DirfAgrupada", 128, glbDatabaseWork, glbDataBaseWorkODBC, 4, glbPlataforma)

        ' From here on, any runtime error jumps to the handler, which sets the result to 0 unless
        ' the error number is 3010.
        On Error GoTo CriaDirfAgrupada_Err

        glfSQL.AppendLine("CREATE TABLE DirfAgrupada (")
        glfSQL.AppendLine("nrCPF float NOT NULL,")
        ' Only base years before 2010 get the detail-number and name-part columns.
        If (glfAnoBase < 2010) Then
            glfSQL.AppendLine("nrDetalhe SMALLINT NOT NULL,")
            glfSQL.AppendLine("nmParte1 varchar(8),")
            glfSQL.AppendLine("nmParte2 varchar(94),")
        End If
        ' Builds the column name prefix VlMes1 to VlMes13, and each iteration appends one group of
        ' per-month columns.
        For i = 1 To 13

            Parte = "VlMes" & CStr(i)
            glfSQL.AppendLine(Parte & "Rendimento Float,")
            glfSQL.AppendLine(Parte & "Deducao Float,")
            glfSQL.AppendLine(Parte & "IR Float,")
            glfSQL.AppendLine(Parte & "PrevOficial Float,")
            glfSQL.AppendLine(Parte & "PrevFAPI Float,")
            glfSQL.AppendLine(Parte & "Pensao Float,")
            glfSQL.AppendLine(Parte & "Dependentes Float,")
            ' From 2010 the CJ, ES and RI columns are added for every month. The extra three RI
            ' columns are added only from 2012.
            If (glfAnoBase >= 2010) Then
                glfSQL.AppendLine(Parte & "CJAC Float,")
                glfSQL.AppendLine(Parte & "CJAA Float,")
                'consolidação
                glfSQL.AppendLine(Parte & "ESRT Float,")
                glfSQL.AppendLine(Parte & "ESPO Float,")
                glfSQL.AppendLine(Parte & "ESPP Float,")
                glfSQL.AppendLine(Parte & "ESDP Float,")
                glfSQL.AppendLine(Parte & "ESPA Float,")
                glfSQL.AppendLine(Parte & "ESIR Float,")
                glfSQL.AppendLine(Parte & "ESDJ Float,")

                'retendo informações
                glfSQL.AppendLine(Parte & "RIDAC Float,")
                glfSQL.AppendLine(Parte & "RIIRP Float,")
                glfSQL.AppendLine(Parte & "RIl96 Float,")
                glfSQL.AppendLine(Parte & "RIAP Float,")
                glfSQL.AppendLine(Parte & "MolestiaGrave Float,")
                glfSQL.AppendLine(Parte & "ParcelaIsentos65Anos Float,")
                glfSQL.AppendLine(Parte & "RIP96 Float,")
                glfSQL.AppendLine(Parte & "RIPTS Float,")
                glfSQL.AppendLine(Parte & "RIO Float,")
                If glfAnoBase >= 2012 Then
                    glfSQL.AppendLine(Parte & "RIVC Float,")
                    glfSQL.AppendLine(Parte & "RIBMR Float,")
                    glfSQL.AppendLine(Parte & "RICAP Float,")
                End If
            End If
        Next

        If (glfAnoBase < 2010) Then
            glfSQL.AppendLine(", nmParte3 varchar(43)")
        End If
        glfSQL.AppendLine(" )")

        ' A failed CREATE goes to the same handler as a runtime error, so it also returns 0 unless
        ' the error number is 3010.
        If Not supCreateRecordset(glfSQL.ToString, 0, glbDatabaseWork, glbDataBaseWorkODBC, 4, glbPlataforma) Then
            GoTo CriaDirfAgrupada_Err
        End If
        Exit Function

CriaDirfAgrupada_Err:

        ' Error number 3010 leaves the -1 set at the start in place, so the caller sees success.
        If Err.Number = 3010 Then
            Exit Function
        End If

        CriaTabelaDirfAgrupada = 0

    End Function

    ''' <summary>
    '''      Rotina.....: CriaTabelaTemp
    ''' Descrição..: Recria tabela temporária, para evitar problemas
    ''' com o Paradox, que varia o número de registros inseridos
    ''' em uma tabela com alguns bytes.
    ''' </summary>
    Private Function CriaTabelaTemp() As Short

        ' Creates the scratch table named by glfNomeTabela, with one row of person, contract,
        ' company and inscription codes per entry. Form_Unload drops this table.
        Try

            If Not supCreateRecordset("CREATE TABLE " & glfNomeTabela _
                                  & " (CdPessoa float," _
                                  & "nmFuncionario varchar(50)," _
                                  & "nrCPF float," _
                                  & "NrInscricao float," _
                                  & "cdDirf float," _
                                  & "ENrInscricao float," _
                                  & "FNrInscricao float," _
                                  & "cdMatricula float," _
                                  & "sqContrato smallint," _
                                  & "cdEmpresa smallint," _
                                  & "inGerou_CPF_Outra_Retencao smallint," _
                                  & "tpEntidade smallint)",
                                  128, glbDatabaseWork, glbDataBaseWorkODBC, 4, glbPlataforma) Then

                ' The Boolean comparison is stored in a Short. True becomes -1 and False becomes
                ' 0, so a failure with error number 3010 reports -1 like a success.
                CriaTabelaTemp = Err.Number = 3010
                Exit Function
            End If

            CriaTabelaTemp = -1

        Catch exCriaTabelaTemp As Exception
            CriaTabelaTemp = Err.Number = 3010

        End Try
    End Function

    ''' <summary>
    ''' Follows the same pattern as CriaTabelaTemp for the operator scratch table named by
    ''' glfNomeTabelaOperadora. It returns -1 on success or on error number 3010, and 0 otherwise.
    ''' </summary>
    Private Function CriaTabelaTempOpera() As Short

        Try

            If Not supCreateRecordset(String.Format("CREATE TABLE {0} 
                (
	                cdOperadora FLOAT
	                ,nrCnpj FLOAT
	                ,nrANS FLOAT
	                ,dsOperadora VARCHAR(100)
	                ,cdEmpresa SMALLINT
                )",
                                  glfNomeTabelaOperadora),
                                  128, glbDatabaseWork, glbDataBaseWorkODBC, 4, glbPlataforma) Then

                CriaTabelaTempOpera = Err.Number = 3010
                Exit Function
            End If

            CriaTabelaTempOpera = -1

        Catch exCriaTabelaTemp As Exception
            CriaTabelaTempOpera = Err.Number = 3010

        End Try
    End Function

#End Region

    ''' <summary>
    ''' Finds the first date on or after parData whose position in a repeating cycle of
    ''' parTamanhoEscala days equals parPosicao, then returns that date's weekday with Sunday as 1.
    ''' The position is the date's OLE Automation serial mod parTamanhoEscala, plus 1. parPosicao
    ''' must be between 1 and parTamanhoEscala, or the loop never ends.
    ''' </summary>
    Private Function diasemanaescala(parData As String, parPosicao As Short, parTamanhoEscala As Short) As Short
        Dim locPosicao As Short

        parData = CStr(DateValue(parData))
        ' With a cycle size of 7, a serial where serial mod 7 = 2 gives position 3. A parPosicao
        ' of 5 then makes the loop advance two days.
        locPosicao = CShort(CInt(CDate(parData).ToOADate()) Mod parTamanhoEscala + 1)
        Do While locPosicao <> parPosicao
            parData = CStr(VBLibrary.VB6VariantMethods.DateAdd6("d", 1, parData))
            locPosicao = CShort(CInt(CDate(parData).ToOADate()) Mod parTamanhoEscala + 1)
        Loop
        diasemanaescala = VBLibrary.VB6Support.Weekday6(CDate(parData), 1)
    End Function

    Public Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            ' 27 is the Escape key code. It raises glfCancela only while glfAviso holds text and
            ' no cancel is already pending.
            If KeyCode = 27 Then
                If glfAviso <> "" And Not glfCancela Then
                    glfCancela = True
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_Load()
        Try
            ajustaPropriedadesPadrao(Me.Form)
            glbTipoFormatacao = 3
            ' -1 makes the next Form_Paint run its one-time setup block.
            glfPrimeiraVez = -1
            glfMantemFormAberto = False
            glfAbriuConsultaTerceiros = False
            glfValorLimiteIR = 0
            OptSelecionarTerceirosi0.Value = False
            OptSelecionarTerceirosi0.Visible = False
            OptSelecionarTerceirosi1.Value = False
            OptSelecionarTerceirosi1.Visible = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_Paint()
        Try
            ' The setup runs once, because glfPrimeiraVez is cleared to 0 a few lines below.
            If glfPrimeiraVez Then
                chkGerarTodosFuncionariosPagamentoSalario.Value = 0
                glfGerarTodosFuncionariosPagamentoSalario = False
                glfPrimeiraVez = 0
                ' Saves the company database handles so that Form_Unload can put them back.
                glfDataBaseEmpresaAux = glbDataBaseEmpresa
                If glbPlataforma <> 1 Then
                    glfDataBaseEmpresaAuxODBC = glbDatabaseEmpresaODBC
                End If
                glbTipoFormatacao = 3
                ' Sorting by dtAnoBase descending with TOP 1 yields the most recent installation
                ' row, if any exists.
                If Not supCreateRecordset("SELECT TOP 1 * FROM InstalacaoDirf order by dtAnoBase Desc", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpInstalacaoDirf) Then
                    Exit Sub
                End If
                If snpInstalacaoDirf.EOF Then
                    glfAnoBase = CShort(VBLibrary.VB6Methods.Format6(glbDtRef, "yyyy", 0, 0))
                Else
                    ' MoveLast followed by MoveFirst walks the whole recordset, then returns to
                    ' its only row.
                    snpInstalacaoDirf.MoveLast(0)
                    snpInstalacaoDirf.MoveFirst()
                    ' The stored base year is used unless it is later than glbDtRef's year. For
                    ' example, a stored 2013 with glbDtRef in 2012 gives 2012. With no row at all,
                    ' the year of glbDtRef is used.
                    If Not snpInstalacaoDirf("DtAnoBase").Value > Year(CDate(glbDtRef)) Then
                        glfAnoBase = CShort(snpInstalacaoDirf("DtAnoBase").Value)
                    Else
                        glfAnoBase = CShort(VBLibrary.VB6Methods.Format6(glbDtRef, "yyyy", 0, 0))
                    End If
                End If
                dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
                dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
                dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
                dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
                dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
                dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
                dadosSelecaoFuncionario.inAnalitico = -1
                ' The employee selection period covers the whole base year, from 01/01 to 31/12.
                dadosSelecaoFuncionario.dtDe = VBLibrary.VB6Methods.Format6("01/01/" & CStr(glfAnoBase), "dd/mm/yyyy", 0, 0)
                dadosSelecaoFuncionario.dtAte = VBLibrary.VB6Methods.Format6("31/12/" & CStr(glfAnoBase), "dd/mm/yyyy", 0, 0)
                mskdtAnoBase.Text = CStr(glfAnoBase)
                glfCdEmpresa = glbCdEmpresa
                ' The format and label lookups run only when an installation row exists and its
                ' cdFormato is not zero.
                If Not snpInstalacaoDirf.EOF AndAlso Not snpInstalacaoDirf("cdFormato").Value = 0 Then
                    If Not supCreateRecordset("SELECT * FROM FormatacaoDirf WHERE cdFormatacao = " & snpInstalacaoDirf("cdFormato").Value & " AND cdTipoFormatacao = " & CStr(glbTipoFormatacao), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWk) Then
                        Exit Sub
                    End If
                    Try
                        lbldsFormatacao.Caption = snpInstalacaoDirf("cdFormato").Value & " - " & snpWk("dsFormatacao").Value
                        ' The record size comes from the format row that matches cdFormato and
                        ' glbTipoFormatacao 3.
                        glfNrBytesRegistro = CShort(snpWk("nrTamanhoRegistro").Value)
                    Finally
                        ' The Finally blocks close snpWk before it is reused for the next query.
                        snpWk.Close()
                    End Try
                    If Not supCreateRecordset("SELECT * FROM ParametroRelatorio " & " WHERE cdTipoRelatorio = 2" & " AND   cdRelatorio = " & snpInstalacaoDirf("cdEtiqueta").Value, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWk) Then
                        Exit Sub
                    End If
                    Try
                        If Not snpWk.EOF Then
                            lbldsEtiqueta.Caption = snpInstalacaoDirf("cdEtiqueta").Value & " - " & snpWk("nmRelatorio").Value
                        End If
                    Finally
                        snpWk.Close()
                    End Try
                End If
                SULibrary.modSULIB.supLimpaForm(Me.Form)
                ' Checks whether the current company is grouped for glfAnoBase. It must run after
                ' glfAnoBase is set above.
                If Not supCreateRecordset("SELECT * FROM EmpresaAgrupadaDirf " & " WHERE inEmpresaAgrupadora = -1" & " AND cdEmpresaAgrupada = " & CStr(glbCdEmpresa) & " AND dtAnoBase = " & CStr(glfAnoBase), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWk) Then
                    Exit Sub
                End If
                Try
                    If Not snpWk.EOF Then
                        chkAgrupada.Checked = True
                    End If
                Finally
                    snpWk.Close()
                End Try
                BuscaInstalacao13()
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_Unload(ByRef Cancel As Short)
        ' Restores the handles saved in Form_Paint before dropping the scratch tables.
        glbDataBaseEmpresa = glfDataBaseEmpresaAux
        If glbPlataforma <> 1 Then
            glbDatabaseEmpresaODBC = glfDataBaseEmpresaAuxODBC
        End If
        Try
            ' Each DROP has its own empty Catch, so a missing table does not stop the other
            ' cleanup.
            supCreateRecordset("DROP TABLE " & glfNomeTabela, 128, glbDatabaseWork, glbDataBaseWorkODBC, 4, glbPlataforma)
        Catch ex As Exception
        End Try
        Try
            modFOLHA.locSQL = "DROP TABLE DirfAgrupada "
            supCreateRecordset(modFOLHA.locSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, 4, glbPlataforma)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns "Dirf.nmCampo" when the field belongs to the Dirf table and the bare nmCampo
    ''' otherwise. It returns an empty string when the query fails, and when no row matches after
    ''' showing a message.
    ''' </summary>
    Private Function funBuscaCampo(PCampo As Short) As String
        Dim rsCampo As VBLibrary.DAORecordset = Nothing

        If Not supCreateRecordset("SELECT * FROM CampoBaseDadosDirf WHERE cdCampo = " & CStr(PCampo), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsCampo) Then
            funBuscaCampo = ""
        Else
            Try
                If rsCampo.EOF Then
                    SULibrary.modSULIB.supSMsgBox("Campo não encontrado na Tabela CampoBaseDadosDirf.", 48)
                    funBuscaCampo = ""
                    Exit Function
                End If
                If rsCampo("nmTabela").Value = "Dirf" Then
                    funBuscaCampo = rsCampo("nmTabela").Value & "." & rsCampo("nmCampo").Value
                    Exit Function
                End If
                funBuscaCampo = CStr(rsCampo("nmCampo").Value)
            Finally
                ' Finally closes rsCampo even on the early Exit Function paths.
                rsCampo.Close()
            End Try
        End If
    End Function

End Class
