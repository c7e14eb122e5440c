' Form controller for the DIRF setup screen, which loads the installation record for one base year
' and the set of grouped companies, and keeps the topic, verba and company grids in step with
' in-memory arrays. Every grid array is 1-based: slot 0 is never shown, so UBound6 of an array is
' also the grid's row count. Form_Load picks the base year, then calls VerificaOutrasEmpresas and
' MostraInstalacao. MostraInstalacao fills the header fields and the grouped-company grid. Most
' lookups share the single glbSnapShot recordset, opening and closing it within the call, so a
' lookup must not run while another one still holds it open. LeituraDirfColunaTopico has to fill
' SnpDirfColunaTopico before MontaGrid reads it.
Imports VB = Microsoft.VisualBasic
Imports SU = SULibrary.modSULIB
Imports SUSQL = SULibrary.modSUSQL
Imports CTR = SUControls.modCTR
Imports GPLIB = Torravo.GP.modGPLIB
Imports SUROT = Torravo.GP.modRotinas
Imports EROT = Torravo.GP.modRotinasEmpresa
Imports ROT = Torravo.GP.modRotinasForms
Imports SULibrary
Imports SUControls
Imports VBLibrary

Partial Public Class clrParametrizacaoDirf
    Inherits SULibrary.SUControlador

#Region "Escopo Local"

    ''' <summary>
    ''' Picture box for the grouped-companies tab; Form_Load makes it visible along with the
    ''' general-data and values tabs.
    ''' </summary>
    Public WithEvents picAgrupamento As SUControls.ISUPictureBox

#End Region

#Region "Exclui uma linha no Grid de Detalhe(Grid de Validação)"

    ''' <summary>
    ''' Deletes the selected topic row and then reloads the verbas for whichever row becomes
    ''' current.
    ''' </summary>
    Private Sub ExcluiLinhaTopicos()

        ' RowIndex 0 is the unused slot, so nothing is deleted when no real row is selected.
        If tgrTopico.RowIndex > 0 Then
            ' Shifts every later entry down one slot over the deleted one. For example, with 3
            ' rows and row 2 deleted, row 3 is copied into slot 2, and the ReDim below trims the
            ' array to UBound 2.
            For x = tgrTopico.RowIndex + 1 To tgrTopico.Rows
                LocTabelaTopico(x - 1).campo1 = LocTabelaTopico(x).campo1
                LocTabelaTopico(x - 1).campo2 = LocTabelaTopico(x).campo2
            Next x
            ReDim Preserve LocTabelaTopico(VB6ArrayMethods.UBound6(LocTabelaTopico, 1) - 1)
            ' When the last real row was deleted, a blank row is added so the grid never ends up
            ' with zero rows.
            If VB6ArrayMethods.UBound6(LocTabelaTopico, 1) = 0 Then
                IncluiNovaLinhaTopicos()
            Else
                tgrTopico.Rows = VB6ArrayMethods.UBound6(LocTabelaTopico, 1)
                tgrTopico.Refresh(0)

                ' The row that is now selected decides which verbas are shown. A blank row resets
                ' both topic codes to 0 before CarregaVerbas runs.
                If LocTabelaTopico(tgrTopico.RowIndex).campo1 <> "" Then
                    loccdTopico = CShort(Mid$(LocTabelaTopico(tgrTopico.RowIndex).campo1, 1, 2))
                    locsubcdTopico = CShort(Mid$(LocTabelaTopico(tgrTopico.RowIndex).campo1, 4, 2))
                    CarregaVerbas()
                Else
                    loccdTopico = 0
                    locsubcdTopico = 0
                    CarregaVerbas()
                End If
            End If
        End If
    End Sub

#End Region

#Region "Form_Load"

    ''' <summary>
    ''' Sets up the tabs, grids and value-type combo, picks the base year, and then loads the
    ''' installation for that year.
    ''' </summary>
    Public Sub Form_Load()
        Try

            glbTipoRelatorio = 7
            glbTipoFormatacao = 3

            ajustaPropriedadesPadrao(Me.Form)

            locPrimeiraVez = True

            ReDim locTabItens(3)

            locTabItens(1) = "&Dados Gerais"
            locTabItens(2) = "E&mpresas Agrupadas"
            locTabItens(3) = "&Valores"

            TrocaTab(picTabs, 0)
            picDados.Visible = True
            picAgrupamento.Visible = True
            picValores.Visible = True

            ' Without a valid payroll date, Ctrl+F4 is sent to close the form. The send does not
            ' wait, so the rest of this method still runs.
            If Not VB6Methods.IsDate6(glbDtRef) Then
                supSMsgBox("Falta Data da Folha!", vbCritical, , )
                SendKeys("^{F4}", False)
            End If

            tgrEmpresas.Column(1).HelpButton = True

            tgrTopico.Column(1).HelpButton = True

            cboTipoValor.AddItem("Valor Mensal", -1)
            cboTipoValor.AddItem("13º Salário", -1)
            ReDim LocTabelaTopico(0)
            ReDim LocTabelaVerba(0)
            tgrTopico.Clear()
            tgrVerbas.Clear()
            tgrEmpresas.Clear()

            ' Only the most recent installation row is read. Its year is used unless it is later
            ' than the year of glbDtRef, in which case the year of glbDtRef is used. The same year
            ' is also used when there is no row or the query fails.
            If Not supCreateRecordset("SELECT TOP 1 * FROM InstalacaoDirf order by dtAnoBase Desc", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpOpenForwardOnly, glbPlataforma) Then

                locAnoBase = CShort(VB6Methods.Format6(glbDtRef, "yyyy", 0, 0))

            Else

                If Not glbSnapShot.EOF Then
                    glbSnapShot.MoveLast(0)
                    glbSnapShot.MoveFirst()
                    If Not glbSnapShot("DtAnoBase").Value > Year(CDate(glbDtRef)) Then
                        locAnoBase = CShort(glbSnapShot("DtAnoBase").Value)
                    Else
                        locAnoBase = CShort(VB6Methods.Format6(glbDtRef, "yyyy", 0, 0))
                    End If
                Else
                    locAnoBase = CShort(VB6Methods.Format6(glbDtRef, "yyyy", 0, 0))
                End If
                glbSnapShot.Close()

            End If

            mskdtAnoBase.Text = CStr(locAnoBase)

            VB6Methods.DoEvents6()

            LoccdEmpresa = glbCdEmpresa

            ' The hourglass set here is reset in the Finally block, so it is cleared even when an
            ' error occurs.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            VerificaOutrasEmpresas()

            ' If locErroAcesso is set after VerificaOutrasEmpresas, the form closes before any
            ' installation data is shown.
            If locErroAcesso Then
                supFechaForm()
                Exit Sub
            End If

            ' Index 0 is selected before loading, because the DirfColuna queries turn ListIndex 0
            ' into cdTipoValor 1 and any other index into 2.
            cboTipoValor.ListIndex = 0

            MostraInstalacao()

            sbbButtonBar.Buttons("Grava").Visible = True

            tgrTopico.Enabled = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End Try

    End Sub

#End Region

#Region "Incluir nova Linha no Grid de Empresas Agrupadas"

    ''' <summary>
    ''' Adds one blank entry to the company array and grows the grid to match, so there is an empty
    ''' row for typing.
    ''' </summary>
    Private Sub IncluiNovaLinha() 'incluir nova linha quando tabela de itens vazia

        ReDim Preserve locTabelaEmpresa(VB6ArrayMethods.UBound6(locTabelaEmpresa, 1) + 1)
        tgrEmpresas.Rows = VB6ArrayMethods.UBound6(locTabelaEmpresa, 1)
        tgrEmpresas.Refresh(0)

    End Sub

#End Region

#Region "Incluir nova Linha no Grid de Topicos"

    ''' <summary>
    ''' Adds a blank topic row and empties the verba array down to slot 0. A new topic therefore
    ''' starts with no verbas.
    ''' </summary>
    Private Sub IncluiNovaLinhaTopicos() 'incluir nova linha quando tabela de itens vazia

        ReDim Preserve LocTabelaTopico(VB6ArrayMethods.UBound6(LocTabelaTopico, 1) + 1)

        tgrTopico.Rows = VB6ArrayMethods.UBound6(LocTabelaTopico, 1)
        tgrTopico.Refresh(0)
        ReDim LocTabelaVerba(0)
        tgrVerbas.RowIndex = VB6ArrayMethods.UBound6(LocTabelaVerba, 1)
        tgrVerbas.Refresh(0)

    End Sub

#End Region

#Region "LeEtiqueta"

    ''' <summary>
    ''' Returns the label name for pCod, or "" when pCod is 0, the label is not found, or a query
    ''' fails.
    ''' </summary>
    Private Function LeEtiqueta(pCod As Short) As String
        LeEtiqueta = ""

        If Val(pCod) = 0 Then
            Exit Function
        End If

        If Not supCreateRecordset("SELECT nmRelatorio FROM ParametroRelatorio " & _
                                     " WHERE cdTipoRelatorio = 2" & _
                                     " AND   cdRelatorio = " & pCod _
                                     , 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpOpenForwardOnly, glbPlataforma) Then
            Exit Function
        End If

        If Not glbSnapShot.EOF Then
            LeEtiqueta = glbSnapShot("nmRelatorio").Value
        End If
        glbSnapShot.Close()

        ' The check of field positions uses the code typed in mskcdEtiqueta rather than pCod. When
        ' no position rows exist, the result becomes "1" and the name read above is discarded.
        If Not supCreateRecordset("SELECT * FROM PosicaoCampoRelatorio " & _
                                     " WHERE   PosicaoCampoRelatorio.cdTipoRelatorio = 2" & _
                                     " AND   PosicaoCampoRelatorio.cdRelatorio = " & Val(mskcdEtiqueta.Text) & _
                                     " ORDER BY PosicaoCampoRelatorio.nrLinha, PosicaoCampoRelatorio.nrColuna" _
                                     , 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpOpenForwardOnly, glbPlataforma) Then
            Exit Function
        End If

        If glbSnapShot.EOF Then
            LeEtiqueta = "1"
        End If
        glbSnapShot.Close()

    End Function

#End Region

#Region "LeFormatacao"

    ''' <summary>
    ''' Returns the format description for pCod, limited to glbTipoFormatacao, which Form_Load sets
    ''' before any call. Returns "" when the format is not found or the query fails.
    ''' </summary>
    Private Function LeFormatacao(pCod As Short) As String
        LeFormatacao = ""

        If Not supCreateRecordset("SELECT * FROM FormatacaoDirf" & _
                                 " WHERE CdFormatacao = " & pCod & _
                                 " AND   CdTipoFormatacao = " & glbTipoFormatacao _
                                 , 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpOpenForwardOnly, glbPlataforma) Then
            Exit Function
        End If

        If Not glbSnapShot.EOF Then
            LeFormatacao = glbSnapShot("dsFormatacao").Value

        End If

        glbSnapShot.Close()

    End Function

#End Region

#Region "Leitura"

    ''' <summary>
    ''' Suggests the next free column number for the current year and value type. The query is
    ''' ordered by nrColuna, so the last row holds the highest number. For example, existing columns
    ''' 1 to 4 give 5, and no columns give 1.
    ''' </summary>
    Private Sub Leitura()

        If Not supCreateRecordset("SELECT * FROM DirfColuna " & _
                                 " WHERE dtAnoBase =" & Val(mskdtAnoBase.Text) & _
                                 " AND   cdTipoValor = " & If(cboTipoValor.ListIndex = 0, 1, 2) & _
                                 " ORDER BY dtAnoBase, cdTipoValor, nrColuna" _
                                 , 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpOpenForwardOnly, glbPlataforma) Then

            ' On query failure the method returns before "1" is written, so txtnrColuna keeps its
            ' previous value.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub

        End If

        txtnrColuna.Text = "1"

        If Not glbSnapShot.EOF Then
            glbSnapShot.MoveLast(0)
            txtnrColuna.Text = glbSnapShot("nrColuna").Value + 1
        End If

        glbSnapShot.Close()

    End Sub

#End Region

#Region "LeituraDirfColuna"

    ''' <summary>
    ''' Opens snpDirfColuna on the single column that matches year, value type and txtnrColuna. The
    ''' recordset is left open for the caller to read.
    ''' </summary>
    Private Sub LeituraDirfColuna()

        If Not supCreateRecordset("SELECT * FROM DirfColuna " & _
                                " WHERE dtAnoBase =" & Val(mskdtAnoBase.Text) & _
                                " AND   cdTipoValor = " & IIf(cboTipoValor.ListIndex = 0, 1, 2) & _
                                " AND   nrColuna =" & Val(txtnrColuna.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpOpenForwardOnly, glbPlataforma, snpDirfColuna) Then

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub

        End If

    End Sub

#End Region

#Region "LeituraDirfColunaTopico"

    ''' <summary>
    ''' Opens SnpDirfColunaTopico with the topics of the current column for MontaGrid to read. In
    ''' the ORDER BY, DESC applies only to cdSubTopico.
    ''' </summary>
    Private Sub LeituraDirfColunaTopico()

        If Not supCreateRecordset("SELECT * FROM DirfColunaTopico " & _
                                " WHERE dtAnoBase =" & Val(mskdtAnoBase.Text) & _
                                " AND cdTipoValor = " & IIf(cboTipoValor.ListIndex = 0, 1, 2) & _
                                " AND nrColuna =" & Val(txtnrColuna.Text) & _
                                " ORDER BY dtAnoBase, cdTipoValor, nrColuna, cdTopico, cdSubTopico DESC", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpOpenForwardOnly, glbPlataforma, SnpDirfColunaTopico) Then

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub

        End If

    End Sub

#End Region

#Region "LeituraEmpresas"

    ''' <summary>
    ''' Returns a company's name from RolEmpresas in the general database, not the company database.
    ''' Returns "" when the company is not found. When the query fails, the function returns without
    ''' assigning a value, so the result is Nothing.
    ''' </summary>
    Private Function LeituraEmpresas(PEmpresa As Short) As String

        If Not supCreateRecordset("Select * from RolEmpresas where cdEmpresa =" & PEmpresa _
                                , 0 _
                                , SU.glbDatabase _
                                , SUSQL.glbDataBaseODBC _
                                , snpOpenForwardOnly _
                                , glbPlataforma _
                                ) Then

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Function

        End If

        If Not glbSnapShot.EOF Then
            LeituraEmpresas = glbSnapShot("naEmpresa").Value
        Else
            LeituraEmpresas = ""
        End If

        glbSnapShot.Close()

    End Function

#End Region

#Region "LeituraSubTopico"

    ''' <summary>
    ''' Splits the text form of pTopico: the first two characters become the topic and characters
    ''' four and five become the subtopic. It then returns that subtopic's name for the base year,
    ''' or "".
    ''' </summary>
    Private Function LeituraSubTopico(pTopico As Short) As String
        Dim vcdSegtop As Short
        Dim vcdSubTopico As Short

        vcdSegtop = CShort(Mid(CStr(pTopico), 1, 2))
        vcdSubTopico = CShort(Mid(CStr(pTopico), 4, 2))

        LeituraSubTopico = ""

        If Not supCreateRecordset("SELECT * FROM DirfTopico" & _
                                " WHERE dtAnoBase =" & Val(mskdtAnoBase.Text) & _
                                " AND   cdTopico =" & vcdSegtop & _
                                " AND   cdSubTopico =" & vcdSubTopico _
                                , 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpOpenForwardOnly, glbPlataforma) Then

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Function

        End If

        If Not glbSnapShot.EOF Then
            LeituraSubTopico = glbSnapShot("naTopico").Value
        End If

        glbSnapShot.Close()

    End Function

#End Region

#Region "LeituraTopico"

    ''' <summary>
    ''' Returns the name of the given topic and subtopic for the base year shown on screen, or ""
    ''' when none is found or the query fails.
    ''' </summary>
    Private Function LeituraTopico(pTopico As Short, pSubTopico As Short) As String

        LeituraTopico = ""

        If Not supCreateRecordset("SELECT * FROM DirfTopico " & _
                                 " WHERE dtAnoBase =" & Val(mskdtAnoBase.Text) & _
                                 " AND   cdTopico = " & pTopico & _
                                 " AND   cdSubTopico = " & pSubTopico, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpOpenForwardOnly, glbPlataforma) Then

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Function

        End If

        If Not glbSnapShot.EOF Then
            LeituraTopico = glbSnapShot("naTopico").Value
        End If

        glbSnapShot.Close()

    End Function

#End Region

#Region "LimpaGrid"

    ''' <summary>
    ''' Sets both grids to zero rows but leaves their arrays alone. Callers reset the arrays
    ''' themselves.
    ''' </summary>
    Private Sub LimpaGrid()
        tgrTopico.Rows = 0
        tgrTopico.Refresh(0)

        tgrVerbas.Rows = 0
        tgrVerbas.Refresh(0)

    End Sub

#End Region

#Region "MontaGrid"

    ''' <summary>
    ''' Rebuilds the topic array from SnpDirfColunaTopico, which must already be open. Each topic's
    ''' name is looked up as the array is filled.
    ''' </summary>
    Private Sub MontaGrid()

        ReDim LocTabelaTopico(0)

        LimpaGrid()

        If Not SnpDirfColunaTopico.EOF Then

            SnpDirfColunaTopico.MoveLast(0)
            SnpDirfColunaTopico.MoveFirst()

            Do While Not SnpDirfColunaTopico.EOF

                ReDim Preserve LocTabelaTopico(VB6ArrayMethods.UBound6(LocTabelaTopico, 1) + 1)

                loccdTopico = SnpDirfColunaTopico("cdTopico").Value
                locsubcdTopico = SnpDirfColunaTopico("cdSubTopico").Value
                ' The key is the zero-padded topic followed by the zero-padded subtopic; for
                ' example, topic 3 with subtopic 12 gives "0312".
                LocTabelaTopico(VB6ArrayMethods.UBound6(LocTabelaTopico, 1)).campo1 = VB6Methods.Format6(loccdTopico, "00", 0, 0) & VB6Methods.Format6(locsubcdTopico, "00", 0, 0)
                LocTabelaTopico(VB6ArrayMethods.UBound6(LocTabelaTopico, 1)).campo2 = LeituraTopico(loccdTopico, locsubcdTopico)
                ' Verbas are reloaded for each row, so after the loop they belong to the last
                ' topic. Selecting the last row below keeps the two grids consistent.
                CarregaVerbas()
                SnpDirfColunaTopico.MoveNext()
            Loop

        Else

            ' When the column has no topics, a single blank row is shown instead.
            IncluiNovaLinhaTopicos()

        End If

        tgrTopico.Rows = VB6ArrayMethods.UBound6(LocTabelaTopico, 1)
        tgrTopico.RowIndex = VB6ArrayMethods.UBound6(LocTabelaTopico, 1)
        tgrTopico.Refresh(0)
        tgrVerbas.Rows = VB6ArrayMethods.UBound6(LocTabelaVerba, 1)
        tgrVerbas.RowIndex = VB6ArrayMethods.UBound6(LocTabelaVerba, 1)
        tgrVerbas.Refresh(0)

    End Sub

#End Region

#Region "MostraInstalacao"

    ''' <summary>
    ''' Resets the per-year state, reads the installation header for the year in mskdtAnoBase, and
    ''' then fills the grouped-company grid.
    ''' </summary>
    Private Sub MostraInstalacao()
        Dim snpAgrupamento As DAORecordset

        locRegistroExiste = True
        locAnoBaseGravado = Nothing
        locdtGeracao = ""
        locdtRetificacao = ""
        locinGeracaoOK.Value = "S"
        ReDim locTabelaEmpresa(0)
        ReDim LocTabelaTopico(0)
        ReDim LocTabelaVerba(0)
        locCdEmpresaAgrupa = 0

        If Not supCreateRecordset("SELECT * FROM InstalacaoDirf" & _
                                 " WHERE dtAnoBase = " & Val(mskdtAnoBase.Text), 0, _
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpOpenForwardOnly, glbPlataforma) Then

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub

        Else

            ' When no installation exists, the message names the program for the following year.
            ' Focus returns to the year field, which stays enabled because the end of this method
            ' is never reached.
            If glbSnapShot.EOF Then

                supSMsgBox("Instalação não encontrada. Para instalar execute o programa Especial 15-Instalação RAIS/DIRF " & CStr(locAnoBase + 1) & "(ano base " & locAnoBase & ").", vbCritical, , )

                glbSnapShot.Close()

                supVoltaCampo(mskdtAnoBase)

                Exit Sub

            Else

                glbSnapShot.MoveLast(0)
                glbSnapShot.MoveFirst()

                mskNatureza.Text = If(IsNull(glbSnapShot("TpNaturezaDeclarante").Value), 0, glbSnapShot("TpNaturezaDeclarante").Value)
                ' A non-null CPF is zero-padded to 11 digits.
                mskNrCpf.Text = If(IsNull(glbSnapShot("nrCPF").Value), CObj(0), VB6Methods.Format6(glbSnapShot("nrCPF").Value, "00000000000", 0, 0))
                mskdtAnoBase.Text = glbSnapShot("DtAnoBase").Value
                mskcdEtiqueta.Text = glbSnapShot("cdEtiqueta").Value
                mskCdFormatacao.Text = glbSnapShot("cdFormato").Value

                chkFundacaoPublicaDireitoPrivado.Value = If(glbSnapShot("inFundacaoDireitoPrivado").Value = 0, 0, 1)

                ' The private-law foundation flag can be edited only for nature codes 1, 2 and 8.
                ' For any other code it is forced off.
                If mskNatureza.Text = "1" Or mskNatureza.Text = "2" Or mskNatureza.Text = "8" Then
                    chkFundacaoPublicaDireitoPrivado.Enabled = True
                Else
                    chkFundacaoPublicaDireitoPrivado.Value = 0
                    chkFundacaoPublicaDireitoPrivado.Enabled = False
                End If

                ' glbSnapShot is closed before the two lookups below, because both of them reopen
                ' it.
                glbSnapShot.Close()

                mskcdEtiqueta.Description = LeEtiqueta(mskcdEtiqueta.Text)
                mskCdFormatacao.Description = LeFormatacao(mskCdFormatacao.Text)

                sbbButtonBar.Buttons("Grava").Enabled = True

            End If

        End If

        If Not supCreateRecordset("SELECT * FROM EmpresaAgrupadaDirf" & _
                                 " WHERE dtAnoBase = " & Val(mskdtAnoBase.Text), 0, _
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpOpenForwardOnly, glbPlataforma, snpAgrupamento) Then

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub

        Else

            ' First pass over the grouping rows: the company flagged as the grouping one sets
            ' locCdEmpresaAgrupa, and if several are flagged the last one wins. The recordset is
            ' then rewound for the second pass.
            If Not snpAgrupamento.EOF Then
                Do While Not snpAgrupamento.EOF

                    If snpAgrupamento("InEmpresaAgrupadora").Value Then
                        locCdEmpresaAgrupa = snpAgrupamento("cdempresaAgrupada").Value
                    End If

                    snpAgrupamento.MoveNext()

                Loop
                snpAgrupamento.MoveFirst()
            End If

            If Not supCreateRecordset("Select * from RolEmpresas where cdEmpresa <> " & glbCdEmpresa _
                                    , 0 _
                                    , SU.glbDatabase _
                                    , SUSQL.glbDataBaseODBC _
                                    , snpOpenForwardOnly _
                                    , glbPlataforma _
                                    ) Then

                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            Else
                ' When no other company exists in RolEmpresas, grouping is turned off and the
                ' grouping code is cleared, so the grid stays empty and disabled.
                If Not glbSnapShot.EOF Then
                    tgrEmpresas.Enabled = True
                Else

                    locCdEmpresaAgrupa = 0
                    tgrEmpresas.Enabled = False
                End If
                glbSnapShot.Close()

                If locCdEmpresaAgrupa > 0 Then
                    tgrEmpresas.Enabled = True
                    ' Second pass: every row not flagged as the grouping company becomes a grid
                    ' row, with its name from LeituraEmpresas. That call can reuse glbSnapShot
                    ' because it was closed just above.
                    If Not snpAgrupamento.EOF Then

                        Do While Not snpAgrupamento.EOF
                            If Not snpAgrupamento("InEmpresaAgrupadora").Value Then
                                ReDim Preserve locTabelaEmpresa(VB6ArrayMethods.UBound6(locTabelaEmpresa, 1) + 1)
                                locTabelaEmpresa(VB6ArrayMethods.UBound6(locTabelaEmpresa, 1)).campo1 = snpAgrupamento("cdempresaAgrupada").Value
                                locTabelaEmpresa(VB6ArrayMethods.UBound6(locTabelaEmpresa, 1)).campo2 = LeituraEmpresas(snpAgrupamento("cdempresaAgrupada").Value)
                                tgrEmpresas.Rows = VB6ArrayMethods.UBound6(locTabelaEmpresa, 1)
                                tgrEmpresas.RowIndex = VB6ArrayMethods.UBound6(locTabelaEmpresa, 1)
                            End If

                            snpAgrupamento.MoveNext()
                        Loop

                        ' If every row was the grouping company itself, a blank row is added so
                        ' the grid can still take input.
                        If VB6ArrayMethods.UBound6(locTabelaEmpresa, 1) = 0 Then
                            IncluiNovaLinha()
                        End If

                    Else
                        IncluiNovaLinha()

                    End If
                End If

                snpAgrupamento.Close()

            End If
        End If

        ' The year is locked only after a successful load; an early exit leaves it editable.
        mskdtAnoBase.Enabled = False

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

#End Region

End Class
