' Maintains company-level settings on a form controller: it resets and validates employee
' record-sheet numbering, looks up medical-exam occurrence codes, rebuilds the calendar-day
' history and switches the eSocial exemption fields on or off. Database work goes through shared
' globals. Each routine writes its statement into glbSQL and runs it with supCreateRecordset
' against the company or general database. It reads rows from glbSnapShot, snpWork or a local
' recordset. Because glbSQL and glbSnapShot are shared, a query's rows must be read before the
' next statement replaces them, as GeraHistoricoCalendarioDia does.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VBLibrary.modVBCONSTANTES
Imports SUControls
Imports GP.Dominio

Partial Public Class clrManutencaoEmpresa
    Inherits SULibrary.SUControlador

    Dim locfBotao1 As Short

    '5-candidatos
    '6-convocados
    '1-Funcionarios
    '2-Ficha Invalida
    '3-Demitidos
    '4-Aposentados
    Dim locTpModuloDoCadastro As Short

    Dim locCdIndicadorFuncional As Short
    Dim locContadorString As Short

    Dim LocGravouRenumera As Short

    Private mglfclseSocialValida As clseSocialValida
    Dim lofNrInscricaoANT As Double

    Public WithEvents lblPnlAviso As ISULabel
    Public WithEvents mskEsocialNumCertificado As ISUMask
    Public WithEvents mskEsocialDataEmissao As ISUMask
    Public WithEvents mskEsocialDataValidade As ISUMask
    Public WithEvents mskEsocialNumProtocoloRenovacao As ISUMask
    Public WithEvents mskEsocialDataRenovacao As ISUMask
    Public WithEvents mskEsocialDataPublicacao As ISUMask
    Public WithEvents mskEsocialNumPagina As ISUMask

    ''' <summary>
    ''' Creates the validator on first read, so callers never get Nothing unless Nothing was
    ''' assigned through the setter.
    ''' </summary>
    Private Property glfclseSocialValida As clseSocialValida
        Get
            If mglfclseSocialValida Is Nothing Then
                mglfclseSocialValida = New clseSocialValida()
            End If
            Return mglfclseSocialValida
        End Get
        Set(value As clseSocialValida)
            mglfclseSocialValida = value
        End Set
    End Property

    ''' <summary>
    ''' Sets nrFichaRegistroInicial to zero on every Filial row, with no WHERE clause. The update
    ''' runs inside a transaction, and a failed statement rolls it back so no partial reset is
    ''' committed.
    ''' </summary>
    Private Sub AtualizaFichaRegistroInicialFilial()

        glbSQL = "UPDATE Filial"
        glbSQL = glbSQL & " SET nrFichaRegistroInicial = 0"
        supBeginTrans()
        If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RDOTableDirect, glbPlataforma) Then
            supRollback()
            Exit Sub
        End If
        supCommitTrans()

    End Sub

    ''' <summary>
    ''' Fills the shared lookup globals that supConsultaTabela reads. It lists the three fields with
    ''' matching headers and widths (10, 10, 45), returns cdOcorrencia, and limits rows to the event
    ''' code in PNatureza.
    ''' </summary>
    Private Sub ConsultarTabelaEventoOcorrencia(PNatureza As Object)
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
        glbTituloConsulta = "Código de Ocorrência do Exame Médico"
        glbNomeTabela = "EventoOcorrencia"
        glbCampo = "[cdEvento] [cdOcorrencia] [dsOcorrencia]"
        glbNomeColunas = "[Código] [Ocorrência] [Descrição]"
        glbTamanhoColunas = "10 10 45"
        glbRetorno = "cdOcorrencia"
        glbSQL = "SELECT * FROM EventoOcorrencia WHERE cdEvento =" & Val(PNatureza)
        ' Platform 1 identifies the source by database name with an empty connect string; any
        ' other platform clears the name and uses the ODBC connect string instead.
        If glbPlataforma = 1 Then
            glbConnect = ""
            glbNomeDatabase = glbDatabase.Name
        Else
            glbNomeDatabase = ""
            glbConnect = glbDataBaseODBC.Connect
        End If
        supConsultaTabela("", Nothing)
    End Sub

    ''' <summary>
    ''' Rebuilds HistoricoCalendarioDia month by month, starting at its earliest stored date and
    ''' ending with December of glbDtRef's year.
    ''' </summary>
    Public Sub GeraHistoricoCalendarioDia()
        Dim varDtInicialCalendario As String

        varDtInicialCalendario = ""
        ' The earliest date must be read before the table is emptied below, otherwise the starting
        ' point would be lost.
        glbSQL = "Select min(dtAfastAusen) as dtAfastAusen from HistoricoCalendarioDia"
        If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RDOReadOnly, glbPlataforma) Then
        End If
        If Not glbSnapShot.EOF Then
            varDtInicialCalendario = glbSnapShot("dtAfastAusen").Value

        End If
        glbSnapShot.Close()

        glbSQL = "Delete From HistoricoCalendarioDia"

        If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RDOTableDirect, glbPlataforma) Then
        End If
        glbRotinaBeginTrans = "Atualiza Calendário"
        ' Worked example: if the earliest date is 15/03/2020 and glbDtRef falls in 2021, the loop
        ' runs for 15/03/2020 through 15/12/2021, which is 22 months. It stops when the date
        ' reaches 15/01/2022, whose year is past 2021.
        Do While Year(varDtInicialCalendario) <= Year(glbDtRef)

            lblPnlAviso.Text = "Executando mês: " & varDtInicialCalendario
            ' Lets the form repaint so the progress label shows each month while the loop runs.
            VB6Methods.DoEvents6()
            Calendario_A0_GeraEscala(varDtInicialCalendario, 0, 0, 0, False, True)
            varDtInicialCalendario = VB6VariantMethods.DateAdd6("m", 1, varDtInicialCalendario)
        Loop

    End Sub

    ''' <summary>
    ''' When exemption is "1 - Sim", the ministry and certificate fields are enabled. For any other
    ''' choice they are cleared and then disabled, so values typed earlier do not stay behind on a
    ''' company marked as not exempt.
    ''' </summary>
    Private Sub subControleCamposIsenta()

        If cmbEsocialIsenta.Text = "1 - Sim" Then

            cmbEsocialSiglaMinisterio.Enabled = True
            mskEsocialNumCertificado.Enabled = True
            mskEsocialDataEmissao.Enabled = True
            mskEsocialDataValidade.Enabled = True
            mskEsocialNumProtocoloRenovacao.Enabled = True
            mskEsocialDataRenovacao.Enabled = True
            mskEsocialDataPublicacao.Enabled = True
            mskEsocialNumPagina.Enabled = True
        Else
            ' An index of -1 leaves the combo with no item selected.
            cmbEsocialSiglaMinisterio.ListIndex = -1
            cmbEsocialSiglaMinisterio.Enabled = False

            mskEsocialNumCertificado.Clear()
            mskEsocialNumCertificado.Enabled = False

            mskEsocialDataEmissao.Clear()
            mskEsocialDataEmissao.Enabled = False

            mskEsocialDataValidade.Clear()
            mskEsocialDataValidade.Enabled = False

            mskEsocialNumProtocoloRenovacao.Clear()
            mskEsocialNumProtocoloRenovacao.Enabled = False

            mskEsocialDataRenovacao.Clear()
            mskEsocialDataRenovacao.Enabled = False

            mskEsocialDataPublicacao.Clear()
            mskEsocialDataPublicacao.Enabled = False

            mskEsocialNumPagina.Clear()
            mskEsocialNumPagina.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Returns the occurrence description for an event and occurrence pair. It reads from the
    ''' general database, not the company one, and returns an empty string when the query fails or
    ''' finds no row.
    ''' </summary>
    Private Function ProcuraDescricaoEventoOcorrencia(PVal As Object, POcorrencia As Object) As String

        ProcuraDescricaoEventoOcorrencia = ""
        glbSQL = "SELECT * FROM EventoOcorrencia WHERE cdEvento =" & Val(PVal) & "and cdOcorrencia=" & Val(POcorrencia)
        Dim Ocorrencia As DAORecordset
        If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, RDOReadOnly, glbPlataforma, Ocorrencia) Then
            Exit Function
        End If
        If Not Ocorrencia.EOF Then
            ProcuraDescricaoEventoOcorrencia = Ocorrencia("dsOcorrencia").Value
        End If
        Ocorrencia.Close()


    End Function

    ''' <summary>
    ''' Returns True only when the query succeeds and no sequence-0 row exists for the indicator. A
    ''' failed query or an existing row both give False.
    ''' </summary>
    Private Function ValidaIndicador(parIndicador As Object) As Boolean

        ValidaIndicador = True  'OK
        glbSQL = "SELECT * FROM IndicadorFuncionalSequencia where cdIndicador = " & Val(parIndicador)
        glbSQL = glbSQL & " and nrSequencia = 0"
        If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RDOReadOnly, glbPlataforma) Then
            ValidaIndicador = False
            Exit Function
        End If

        If Not glbSnapShot.EOF Then
            ValidaIndicador = False
        End If
        glbSnapShot.Close()

    End Function


    ''' <summary>
    ''' Checks that numbering from pNroinicial leaves room, below 9999999999, for every generated
    ''' record sheet at or above pApartirDe. "G" counts across all branches and other types count
    ''' one branch. Any nonzero pPreenchimento, a failed query or an empty result all pass.
    ''' </summary>
    Private Function ValidaNroFichaInicial(pTipoGeracao As Object, PFilial As Object, pPreenchimento As Object, pNroinicial As Object, Optional pApartirDe As Object = 0) As Boolean

        If pPreenchimento = 0 Then
            If pTipoGeracao = "G" Then
                glbSQL = "Select count(NrFichaRegistro) as TotalFicha from funcionario"
                glbSQL = glbSQL & " where inGeraNrFichaRegistro = -1"
                glbSQL = glbSQL & " and NrFichaRegistro >=" & Val(pApartirDe)
            Else
                glbSQL = "Select count(NrFichaRegistro) as TotalFicha from funcionario"
                glbSQL = glbSQL & " where inGeraNrFichaRegistro = -1"
                glbSQL = glbSQL & " and CdFilial = " & Val(PFilial)
                glbSQL = glbSQL & " and NrFichaRegistro >=" & Val(pApartirDe)
            End If

            If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RDOReadOnly, glbPlataforma, snpWork) Then
                ValidaNroFichaInicial = True  'OK
                Exit Function
            Else
                If snpWork.EOF Then
                    ValidaNroFichaInicial = True
                    snpWork.Close()
                Else
                    ' Example: with pNroinicial 9999999990 the room is 9, so a count of 12 sheets
                    ' fails and a count of 9 passes.
                    If (9999999999.0 - pNroinicial) < snpWork.Item("totalficha").Value Then
                        ValidaNroFichaInicial = False
                        snpWork.Close()
                        Exit Function

                    Else
                        ValidaNroFichaInicial = True
                        snpWork.Close()
                        Exit Function
                    End If

                End If
            End If
        Else
            ValidaNroFichaInicial = True
            Exit Function
        End If


    End Function

    Private Function ValidaNumeroFichaRegistro(Pinical As Object) As Boolean

        glbSQL = ""

    End Function

    Private Function VerificaFichaRegistroDuplicada() As Short
        ' Counts how often each positive sheet number occurs and sorts the counts in descending
        ' order, so the first row holds the highest count.
        glbSQL = "Select count(NrFichaRegistro) as TotDup  from Funcionario where NrFichaRegistro >0 Group By(NrFichaRegistro)"
        glbSQL = glbSQL & " order  by Totdup Desc "
        If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RDOReadOnly, glbPlataforma, snpWork) Then
            VerificaFichaRegistroDuplicada = 0
            Exit Function
        Else
            If snpWork.EOF Then
                VerificaFichaRegistroDuplicada = 0
                snpWork.Close()
            Else
                snpWork.MoveFirst()
                ' A top count above 1 means at least one number is shared and the function returns
                ' 1. For example, counts of 3, 1, 1 give 1, while all counts of 1 give 0.
                If snpWork.Item("TOTDUP").Value > 1 Then
                    VerificaFichaRegistroDuplicada = 1
                    snpWork.Close()
                Else
                    VerificaFichaRegistroDuplicada = 0
                    snpWork.Close()
                End If
            End If
        End If


    End Function

    ''' <summary>
    ''' Renumerar is enabled only when filling is not "Manual" and the branch option is not
    ''' selected. Any error is passed to supTrataErro, so the click handler does not raise it.
    ''' </summary>
    Public Sub cboFichaRegistroPreenchimento_Click()
        Try

            If cboFichaRegistroPreenchimento.Text = "Manual" Then
                sbbButtonBar.Buttons.Item("Renumerar").Enabled = False
            Else
                If optFilial.Value = True Then
                    sbbButtonBar.Buttons.Item("Renumerar").Enabled = False
                Else
                    sbbButtonBar.Buttons.Item("Renumerar").Enabled = True
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class ' FIM DA CLASSE "CLRMANUTENCAOEMPRESA"
