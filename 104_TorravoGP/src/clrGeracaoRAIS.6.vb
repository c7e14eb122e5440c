' Sets up and tears down the RAIS generation screen. On load it checks the payroll reference date.
' On the first paint it reads the latest RAIS installation, derives the base year, presets the
' employee selection to that calendar year, and decides whether this company may run the process
' or is grouped under another one. A helper rebuilds the RAISAgrupada table in the destination or
' the company database, chosen by glfAcessaDestino. Form_Load must run before Form_Paint, because
' it sets glfPrimeiraVez, which limits the paint setup to a single pass.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrGeracaoRais
    Inherits SUControlador

    ''' <summary>
    ''' Shows the base year, filled on first paint from the year of dadosSelecaoFuncionario.dtDe.
    ''' </summary>
    Public WithEvents mskAnoBase As SUControls.ISUMask

    ''' <summary>
    ''' Checked when this company presents another company's RAIS or has grouping rows for the base
    ''' year. Left checked with the Grava and Seleciona buttons disabled when another company
    ''' presents for it.
    ''' </summary>
    Public WithEvents chkAgrupada As SUControls.ISUCheckBox

    ''' <summary>
    ''' Returns a Short used as a VB boolean: -1 when the CREATE succeeds and 0 when it fails. For
    ''' example, if the CREATE returns False without raising, control falls into TrataErro with
    ''' Err.Number 0, so no message is shown and 0 is returned.
    ''' </summary>
    Private Function CriaTabelaAgrupada() As Short

        ' Errors are ignored during the drops, so a table that does not exist yet does not stop
        ' the rebuild.
        On Error Resume Next

        Dim strSql As String

        ' Success is assumed up front; only the TrataErro path overwrites it.
        CriaTabelaAgrupada = -1

        ' Both RAISAgrupada and RAISValorAgrupada are dropped, but only RAISAgrupada is recreated
        ' below.
        strSql = "DROP TABLE RAISAgrupada"

        ' The same database choice is repeated for every statement, so the drops and the create
        ' always hit the same database.
        If glfAcessaDestino Then
            If Not supCreateRecordset(strSql, dbFailOnError, glfDataBaseEmpresaDestino, glfDataBaseEmpresadestinoODBC, TipoRecordset.trsDynaSnapShot, glbPlataforma) Then
            End If
        Else
            If Not supCreateRecordset(strSql, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaSnapShot, glbPlataforma) Then
            End If
        End If

        strSql = "DROP TABLE RAISValorAgrupada"

        If glfAcessaDestino Then
            If Not supCreateRecordset(strSql, dbFailOnError, glfDataBaseEmpresaDestino, glfDataBaseEmpresadestinoODBC, TipoRecordset.trsDynaSnapShot, glbPlataforma) Then
            End If
        Else
            If Not supCreateRecordset(strSql, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaSnapShot, glbPlataforma) Then
            End If
        End If

        ' From here on, any raised error skips straight to TrataErro instead of continuing.
        On Error GoTo TrataErro

        ' Nullable columns are the dates of birth, dismissal and the three leave periods, plus
        ' inControle and CategoriaTrabalhador. Every other column must receive a value on insert.
        strSql = "CREATE TABLE RAISAgrupada " & vbNewLine & _
                 "                       (" & vbNewLine & _
                 "                          nrCgc                Float    NOT NULL," & vbNewLine & _
                 "                          nrPrefixo            SMALLINT NOT NULL," & vbNewLine & _
                 "                          nrPisPasep           Float    NOT NULL," & vbNewLine & _
                 "                          nrMatricula          Float    NOT NULL," & vbNewLine & _
                 "                          sqContrato           SMALLINT NOT NULL," & vbNewLine & _
                 "                          nmEmpregado          varchar (" & CStr(60) & ") NOT NULL," & vbNewLine & _
                 "                          dtNascimento         datetime ," & vbNewLine & _
                 "                          cdNacionalidade      SMALLINT NOT NULL," & vbNewLine & _
                 "                          dtAnoChegada         SMALLINT NOT NULL," & vbNewLine & _
                 "                          cdInstrucao          SMALLINT NOT NULL," & vbNewLine & _
                 "                          nrCpf                Float    NOT NULL," & vbNewLine & _
                 "                          nrCarteiraTrabalho   FLOAT    NOT NULL," & vbNewLine & _
                 "                          nrSerieCarteiraTrab  VARCHAR(5) NOT NULL," & vbNewLine & _
                 "                          dtAdmissao           datetime NOT NULL," & vbNewLine & _
                 "                          cdTipoAdmissao       SMALLINT NOT NULL," & vbNewLine & _
                 "                          cdTipoSalario        SMALLINT NOT NULL," & vbNewLine & _
                 "                          qtHorasSemana        SMALLINT NOT NULL," & vbNewLine & _
                 "                          cdCBOGrupo           SMALLINT NOT NULL," & vbNewLine & _
                 "                          cdCBOCargo           SMALLINT NOT NULL," & vbNewLine & _
                 "                          cdCBOGrupo94         SMALLINT NOT NULL," & vbNewLine & _
                 "                          cdCBOCargo94         SMALLINT NOT NULL," & vbNewLine & _
                 "                          cdVinculo            SMALLINT NOT NULL," & vbNewLine & _
                 "                          cdDesligamento       SMALLINT NOT NULL," & vbNewLine & _
                 "                          dtDMDesligamento     datetime ," & vbNewLine & _
                 "                          dtMesAdDecimo13Sal   SMALLINT NOT NULL," & vbNewLine & _
                 "                          dtMesDecimo13Sal     SMALLINT NOT NULL," & vbNewLine & _
                 "                          CdRacaCor            varchar (1) NOT NULL," & vbNewLine & _
                 "                          TpSexo               TEXT (1) NOT NULL," & vbNewLine & _
                 "                          InAlvara             TEXT (1) NOT NULL," & vbNewLine & _
                 "                          cdmtAfast1           SMALLINT NOT NULL," & vbNewLine & _
                 "                          dtInicioAfast1       DATETIME," & vbNewLine & _
                 "                          dtFimAfast1          DATETIME," & vbNewLine & _
                 "                          cdmtAfast2           SMALLINT NOT NULL," & vbNewLine & _
                 "                          dtInicioAfast2       DATETIME," & vbNewLine & _
                 "                          dtFimAfast2          DATETIME," & vbNewLine & _
                 "                          cdmtAfast3           SMALLINT NOT NULL," & vbNewLine & _
                 "                          dtInicioAfast3       DATETIME," & vbNewLine & _
                 "                          dtFimAfast3          DATETIME," & vbNewLine & _
                 "                          qtTotalAfast         SMALLINT NOT NULL," & vbNewLine & _
                 "                          cdDeficiente         TEXT (1) NOT NULL," & vbNewLine & _
                 "                          cdSindicato          SMALLINT NOT NULL," & vbNewLine & _
                 "                          cdFilial             SMALLINT NOT NULL," & vbNewLine & _
                 "                          inControle           SMALLINT," & vbNewLine & _
                 "                          cdEmpresa            SMALLINT NOT NULL," & vbNewLine & _
                 "                          CategoriaTrabalhador INT" & vbNewLine & _
                 "                       )"

        ' A True result exits with -1. A False result deliberately falls through into TrataErro,
        ' which sets the 0 return.
        If glfAcessaDestino Then
            If Not supCreateRecordset(strSql, 0, glfDataBaseEmpresaDestino, glfDataBaseEmpresadestinoODBC, TipoRecordset.trsDynaSnapShot, glbPlataforma) Then
            Else
                Exit Function
            End If
        Else
            If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaSnapShot, glbPlataforma) Then
            Else
                Exit Function
            End If
        End If

TrataErro:
        ' These two error codes are treated as the table being locked by another user, so the user
        ' is told to retry. Any other error returns 0 silently.
        If Err.Number = 3262 Or Err.Number = 3010 Then
            supSMsgBox("Arquivo em uso por outro usuário. Aguarde um pouco e execute novamente.", vbExclamation)
        End If

        CriaTabelaAgrupada = False

    End Function

    ''' <summary>
    ''' Escape only sets glfCancela while a notice is showing (glfAviso not empty) and no cancel is
    ''' already pending. Pressing it again has no further effect.
    ''' </summary>
    Public Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try

            If KeyCode = KEY_ESCAPE Then
                If (glfAviso <> "") And (Not glfCancela) Then
                    glfCancela = True
                End If
            End If

        Catch ex As Exception
            ' Any exception is passed to the shared error handler rather than raised.
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Prepares the screen before the first paint.
    ''' </summary>
    Public Sub Form_Load()
        Try

            Call ajustaPropriedadesPadrao(Form)

            'ATIVAR CONDIÇÃO ABAIXO
            'PARA VALIDAR A PRIMEIRA VEZ DO GOTFOCUS DO FORMULÁRIO
            glfPrimeiraVez = True

            ' Without a valid reference date, no base year can be derived, so the user is warned
            ' and Ctrl+F4 is sent to close the form.
            If Not VB6Methods.IsDate6(glbDtRef) Then
                supSMsgBox("Falta Data da Folha.", vbCritical)
                modRotinas.SendKeys("^{F4}", False)
            End If

            ' Clears glfMantemFormAberto at load.
            glfMantemFormAberto = False

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Paint fires repeatedly, so glfPrimeiraVez limits the setup below to the first paint after
    ''' load.
    ''' </summary>
    Public Sub Form_Paint()

        Dim SnpAux As DAORecordset

        Try

            If glfPrimeiraVez = True Then 'So Executa uma vez o Evento Gotfocus
                glfPrimeiraVez = False

                ' Only the most recent installation, the row with the highest dtAnoBase, is read.
                ' A failed query or an empty table closes the form with the same message.
                If Not supCreateRecordset("SELECT TOP 1 * " & _
                                          vbNewLine & _
                                          "                            FROM InstalacaoRAIS " & _
                                          vbNewLine & _
                                          "                        order by dtAnoBase Desc", dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma, SnpInstalacaoRais) Then
                    supSMsgBox("Falta fazer a instalação da RAIS.", vbExclamation)
                    supFechaForm()
                    Exit Sub
                End If

                glfRegistroExiste = True
                If SnpInstalacaoRais.EOF Then
                    supSMsgBox("Falta fazer a instalação da RAIS.", vbExclamation)
                    supFechaForm()
                    Exit Sub
                End If

                ' Moving to the last row and back ensures the DAO recordset is fully populated
                ' before fields are read.
                SnpInstalacaoRais.MoveLast(0)
                SnpInstalacaoRais.MoveFirst()

                ' The base year is the installed year unless that year is later than the reference
                ' date's year, in which case the reference year is used. For example, an
                ' installation one year behind the payroll keeps the installation year, while an
                ' installation one year ahead falls back to the payroll year.
                If Not (SnpInstalacaoRais("DtAnoBase").Value > Year(glbDtRef)) Then
                    glfAnoBase = SnpInstalacaoRais("DtAnoBase").Value
                Else
                    glfAnoBase = VB6Methods.Format6(glbDtRef, "yyyy", 0, 0)
                End If

                ' The employee selection includes dismissed employees but hides their toggle and
                ' the cedência, function, other-screen and date-range pickers.
                dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
                dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
                dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
                dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
                dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
                dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
                ' The range is fixed to the full calendar base year, from 01/01 to 31/12.
                dadosSelecaoFuncionario.dtDe = VB6Methods.Format6("01/01/" & CStr(glfAnoBase), "dd/mm/yyyy", 0, 0)
                dadosSelecaoFuncionario.dtAte = VB6Methods.Format6("31/12/" & CStr(glfAnoBase), "dd/mm/yyyy", 0, 0)

                mskAnoBase.Text = VB6Methods.Format6(VB6Methods.CDate6(dadosSelecaoFuncionario.dtDe), "yyyy", 0, 0)

                ' Defaults are reset before the grouping check: no grouping message, totalizing
                ' disabled, and the grouping box unchecked.
                glfMsgAgrupada = False
                chkTotaliza.Enabled = False
                chkAgrupada.Value = 0

                ' A cdEmpresaApresenta greater than zero means the installation names a presenting
                ' company. When it is zero or less, the Grava button keeps its current state.
                If SnpInstalacaoRais("cdEmpresaApresenta").Value > 0 Then    'Empresa Agrupada
                    ' Another company presents this one's RAIS, so saving and selection are
                    ' blocked and the form is closed.
                    If SnpInstalacaoRais("cdEmpresaApresenta").Value <> glbCdEmpresa Then
                        'Empresa Agrupada
                        chkAgrupada.Value = 1
                        sbbButtonBar.Buttons("Grava").Enabled = False
                        sbbButtonBar.Buttons("Seleciona").Enabled = False

                        glfMsgAgrupada = True

                        supSMsgBox("Processo bloqueado porque a empresa está agrupada na " & _
                                   SnpInstalacaoRais("cdEmpresaApresenta").Value & _
                                   ". O processo é controlado e efetuado lá.", vbCritical)

                        ' The close is queued with BeginInvoke, so it runs after the paint handler
                        ' returns rather than inside it.
                        Form.BeginInvoke(Sub()
                                             supFechaForm()
                                         End Sub)
                        Exit Sub
                    Else
                        ' This company is the presenter, so saving depends only on the user's
                        ' write permission for the form.
                        chkAgrupada.Value = 0
                        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
                    End If
                End If

                SnpInstalacaoRais.Close()

                ' 21/02/2017
                ' Verifica se é a matriz de uma empresa agrupada independente se todos os dados estejam preenchidos na tela
                ' Instalação de RAIS
                If Not supCreateRecordset("SELECT * " & _
                                          vbNewLine & _
                                          "                            FROM EmpresaAgrupadaRAIS" & _
                                          vbNewLine & _
                                          "                           WHERE dtanobase = " & CStr(glfAnoBase), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma, SnpAux) Then
                    ' If the grouping query fails, the handler returns before BuscaMotivo and
                    ' supLimpaForm run.
                    Exit Sub
                End If

                ' Any grouping row for the base year marks this company as the head of a group.
                If Not SnpAux.EOF Then
                    chkAgrupada.Value = 1
                End If

                If chkAgrupada.Value <> 0 Then
                    chkTotaliza.Enabled = False
                End If

                SnpAux.Close()

                ' Runs only after every check above has passed.
                BuscaMotivo()

                supLimpaForm(Form)

            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Drops the per-session work table named by glfNomeTabela. Errors are ignored so that a
    ''' missing table never blocks the unload, and Cancel is never set.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)

        Dim strSql As String

        On Error Resume Next
        strSql = String.Format("DROP TABLE {0}", glfNomeTabela)

        If Not supCreateRecordset(strSql, dbFailOnError, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.trsDynaSnapShot, glbPlataforma) Then
        End If

    End Sub

End Class
