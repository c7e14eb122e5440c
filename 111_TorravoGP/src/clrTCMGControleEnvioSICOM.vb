' Keeps, per month (competência), a TCMG_BAIXA_LOGICA record that says whether a generated
' remittance was sent, and lets the user browse, mark as sent or delete it. The four navigation
' buttons, the lookup button and leaving the month mask each load a
' TCMG_COMPETENCIA/TCMG_BAIXA_LOGICA row into the form and store its ID in glfBaixaLogicaId, which
' the save and delete handlers then use as the target of their UPDATE and DELETE statements.
' Marking a month as sent also runs ISicomGera.CopiaDadosCompetenciaAnterior for the following
' month, once for the current company and once for each company in TCMG_EMPRESAS_AGRUPADAS. Grava
' and Exclui start disabled and are enabled from the permission checks only after a row has been
' loaded. Form_Load closes the window when another company's database lists the current company as
' one of its grouped companies.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods

Public Class clrTCMGControleEnvioSICOM
    Inherits SUControlador
    ''' <summary>
    ''' ID of the TCMG_BAIXA_LOGICA row currently on screen. It is set by every navigation handler
    ''' and by ReabreArquivo, and read by Exclui and Grava. Limpa and the clean-up after a save or
    ''' delete leave it unchanged, so it keeps the last loaded ID until another row is loaded.
    ''' </summary>
    Private glfBaixaLogicaId As Integer
    ''' <summary>
    ''' Read from the ini key EhImplantacaoSICOM in Form_Load, and True when the key is empty. When
    ''' True, Grava lets a month be processed even if the previous month has no sent record.
    ''' </summary>
    Private ehImplantacao As Boolean

    ''' <summary>
    ''' Navigation buttons. Each one disables itself while its query runs and turns itself back on
    ''' when a row is loaded or when no row is found.
    ''' </summary>
    Public WithEvents cmdCompetenciaAnterior As SUControls.ISUCommandButton
    Public WithEvents mskdtCompetencia As SUControls.ISUMask
    Public WithEvents chkRemessaEnviada As SUControls.ISUCheckBox
    Public WithEvents lblDataGeracao As SUControls.ISULabel
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents cmdPrimeiraCompetencia As SUControls.ISUCommandButton
    Public WithEvents cmdProximaCompetencia As SUControls.ISUCommandButton
    Public WithEvents cmdUltimaCompetencia As SUControls.ISUCommandButton

#Region " Event Handlers "

    ''' <summary>
    ''' Steps back one month. With an empty mask it has no reference month, so it sorts ascending
    ''' and loads the earliest month, the same result as cmdPrimeiraCompetencia. Otherwise it turns
    ''' the mask into the first day of that month and takes the nearest earlier month. For example,
    ''' 05/2023 becomes '05/01/2023', and the query keeps dates below it in descending order, so the
    ''' first row is 04/2023 or the closest month before it.
    ''' </summary>
    Public Sub cmdCompetenciaAnterior_Click()
        Try
            Me.cmdCompetenciaAnterior.Enabled = False
            Dim sql As String = ""
            If Me.mskdtCompetencia.Text = "" Then
                sql = "SELECT 
                    	TCMG_BAIXA_LOGICA.ID
                    	,IN_ENVIADO
                    	,DT_GERADO
                    	,DT_COMPETENCIA
                    FROM TCMG_COMPETENCIA
                    INNER JOIN TCMG_BAIXA_LOGICA
                    	ON TCMG_BAIXA_LOGICA.ID_Competencia = TCMG_COMPETENCIA.ID
                    ORDER BY TCMG_COMPETENCIA.DT_COMPETENCIA"
            Else
                sql = String.Format("SELECT 
                    	TCMG_BAIXA_LOGICA.ID
                    	,IN_ENVIADO
                    	,DT_GERADO
                    	,DT_COMPETENCIA
                    FROM TCMG_COMPETENCIA
                    INNER JOIN TCMG_BAIXA_LOGICA
                    	ON TCMG_BAIXA_LOGICA.ID_Competencia = TCMG_COMPETENCIA.ID
                    WHERE TCMG_COMPETENCIA.DT_COMPETENCIA < '{0}'
                    ORDER BY TCMG_COMPETENCIA.DT_COMPETENCIA DESC", Format6("01/" & mskdtCompetencia.FormattedText, "mm/dd/yyyy", 0, 0))
            End If
            Dim raRecordset As VBLibrary.DAORecordset

            If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma, raRecordset) Then
                Exit Sub
            End If
            Try
                ' When no earlier month exists, the form is left as it was, focus goes back to the
                ' mask and the button is enabled again.
                If raRecordset.EOF Then
                    If Me.mskdtCompetencia.Enabled Then
                        supVoltaCampo(Me.mskdtCompetencia)
                    End If
                    Me.cmdCompetenciaAnterior.Enabled = True
                    Exit Sub
                End If

                If Not raRecordset.EOF Then
                    glfBaixaLogicaId = raRecordset("ID").Value
                End If

                Me.mskdtCompetencia.Text = Format6(raRecordset("DT_COMPETENCIA").Value, "mm/yyyy", 0, 0)
                Me.chkRemessaEnviada.Checked = CBool(raRecordset("IN_ENVIADO").Value)
                ' DT_GERADO is copied only when it holds a date. A null or non-date value leaves
                ' the caption from the previous row on screen.
                If IsDate(raRecordset("DT_GERADO").Value) Then
                    lblDataGeracao.Caption = CStr(raRecordset("DT_GERADO").Value)
                End If
            Finally
                raRecordset.Close()
            End Try
            ' Exclui and Grava follow the framework's permission checks for this form. Limpa is
            ' always enabled once a row is shown.
            Me.sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            Me.sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            Me.sbbButtonBar.Buttons("Limpa").Enabled = True
            ' Focus returns to the mask only while it is enabled. ReabreArquivo disables the mask
            ' after it loads a month.
            If Me.mskdtCompetencia.Enabled Then
                supVoltaCampo(Me.mskdtCompetencia)
            End If
            Me.cmdCompetenciaAnterior.Enabled = True
        Catch objException As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Loads the earliest month that has a record. The query has no filter and sorts ascending, so
    ''' the first row is the oldest DT_COMPETENCIA.
    ''' </summary>
    Public Sub cmdPrimeiraCompetencia_Click()
        Try
            Me.cmdPrimeiraCompetencia.Enabled = False
            Dim raRecordset As VBLibrary.DAORecordset

            If Not supCreateRecordset("SELECT 
                	TCMG_BAIXA_LOGICA.ID
                	,IN_ENVIADO
                	,DT_GERADO
                	,DT_COMPETENCIA
                FROM TCMG_COMPETENCIA
                INNER JOIN TCMG_BAIXA_LOGICA
                	ON TCMG_BAIXA_LOGICA.ID_Competencia = TCMG_COMPETENCIA.ID
                ORDER BY TCMG_COMPETENCIA.DT_COMPETENCIA", 0, _
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, _
                                  glbPlataforma, raRecordset) Then
                Exit Sub
            End If
            Try
                If raRecordset.EOF Then
                    supVoltaCampo(Me.mskdtCompetencia)
                    Me.cmdPrimeiraCompetencia.Enabled = True
                    Exit Sub
                End If

                If Not raRecordset.EOF Then
                    glfBaixaLogicaId = raRecordset("ID").Value
                End If

                Me.mskdtCompetencia.Text = Format6(raRecordset("DT_COMPETENCIA").Value, "mm/yyyy", 0, 0)
                Me.chkRemessaEnviada.Checked = CBool(raRecordset("IN_ENVIADO").Value)
                If IsDate(raRecordset("DT_GERADO").Value) Then
                    lblDataGeracao.Caption = CStr(raRecordset("DT_GERADO").Value)
                End If
            Finally
                raRecordset.Close()
            End Try
            Me.sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            Me.sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            Me.sbbButtonBar.Buttons("Limpa").Enabled = True
            If Me.mskdtCompetencia.Enabled Then
                supVoltaCampo(Me.mskdtCompetencia)
            End If
            Me.cmdPrimeiraCompetencia.Enabled = True
        Catch objException As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Mirror of cmdCompetenciaAnterior_Click. With an empty mask it sorts descending and loads the
    ''' latest month. Otherwise it keeps dates after the first day of the typed month in ascending
    ''' order. For example, 05/2023 gives '05/01/2023', so the first row is 06/2023 or the nearest
    ''' later month.
    ''' </summary>
    Public Sub cmdProximaCompetencia_Click()
        Try
            Me.cmdProximaCompetencia.Enabled = False
            Dim sql As String = ""
            If Me.mskdtCompetencia.Text = "" Then
                sql = "SELECT 
                    	TCMG_BAIXA_LOGICA.ID
                    	,IN_ENVIADO
                    	,DT_GERADO
                    	,DT_COMPETENCIA
                    FROM TCMG_COMPETENCIA
                    INNER JOIN TCMG_BAIXA_LOGICA
                    	ON TCMG_BAIXA_LOGICA.ID_Competencia = TCMG_COMPETENCIA.ID
                    ORDER BY TCMG_COMPETENCIA.DT_COMPETENCIA DESC"
            Else
                sql = String.Format("SELECT 
                    	TCMG_BAIXA_LOGICA.ID
                    	,IN_ENVIADO
                    	,DT_GERADO
                    	,DT_COMPETENCIA
                    FROM TCMG_COMPETENCIA
                    INNER JOIN TCMG_BAIXA_LOGICA
                    	ON TCMG_BAIXA_LOGICA.ID_Competencia = TCMG_COMPETENCIA.ID
                    WHERE TCMG_COMPETENCIA.DT_COMPETENCIA > '{0}'
                    ORDER BY TCMG_COMPETENCIA.DT_COMPETENCIA", Format6("01/" & mskdtCompetencia.FormattedText, "mm/dd/yyyy", 0, 0))
            End If
            Dim raRecordset As VBLibrary.DAORecordset

            If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma, raRecordset) Then
                Exit Sub
            End If
            Try
                If raRecordset.EOF Then
                    If Me.mskdtCompetencia.Enabled Then
                        supVoltaCampo(Me.mskdtCompetencia)
                    End If
                    Me.cmdProximaCompetencia.Enabled = True
                    Exit Sub
                End If

                If Not raRecordset.EOF Then
                    glfBaixaLogicaId = raRecordset("ID").Value
                End If

                Me.mskdtCompetencia.Text = Format6(raRecordset("DT_COMPETENCIA").Value, "mm/yyyy", 0, 0)
                Me.chkRemessaEnviada.Checked = CBool(raRecordset("IN_ENVIADO").Value)
                If IsDate(raRecordset("DT_GERADO").Value) Then
                    lblDataGeracao.Caption = CStr(raRecordset("DT_GERADO").Value)
                End If
            Finally
                raRecordset.Close()
            End Try
            Me.sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            Me.sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            Me.sbbButtonBar.Buttons("Limpa").Enabled = True
            If Me.mskdtCompetencia.Enabled Then
                supVoltaCampo(Me.mskdtCompetencia)
            End If
            Me.cmdProximaCompetencia.Enabled = True
        Catch objException As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the most recent month that has a record. The unfiltered query sorts by DT_COMPETENCIA
    ''' descending, so its first row is the latest month.
    ''' </summary>
    Public Sub cmdUltimaCompetencia_Click()
        Try
            Me.cmdUltimaCompetencia.Enabled = False
            Dim raRecordset As VBLibrary.DAORecordset
            If Not supCreateRecordset("SELECT 
                	TCMG_BAIXA_LOGICA.ID
                	,IN_ENVIADO
                	,DT_GERADO
                	,DT_COMPETENCIA
                FROM TCMG_COMPETENCIA
                INNER JOIN TCMG_BAIXA_LOGICA
                	ON TCMG_BAIXA_LOGICA.ID_Competencia = TCMG_COMPETENCIA.ID
                ORDER BY TCMG_COMPETENCIA.DT_COMPETENCIA DESC", 0, _
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, _
                                  glbPlataforma, raRecordset) Then
                Exit Sub
            End If
            Try
                If raRecordset.EOF Then
                    supVoltaCampo(Me.mskdtCompetencia)
                    Me.cmdUltimaCompetencia.Enabled = True
                    Exit Sub
                End If

                If Not raRecordset.EOF Then
                    glfBaixaLogicaId = raRecordset("ID").Value
                End If

                Me.mskdtCompetencia.Text = Format6(raRecordset("DT_COMPETENCIA").Value, "mm/yyyy", 0, 0)
                Me.chkRemessaEnviada.Checked = CBool(raRecordset("IN_ENVIADO").Value)
                If IsDate(raRecordset("DT_GERADO").Value) Then
                    lblDataGeracao.Caption = CStr(raRecordset("DT_GERADO").Value)
                End If
            Finally
                raRecordset.Close()
            End Try
            Me.sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            Me.sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            Me.sbbButtonBar.Buttons("Limpa").Enabled = True
            If Me.mskdtCompetencia.Enabled Then
                supVoltaCampo(Me.mskdtCompetencia)
            End If
            Me.cmdUltimaCompetencia.Enabled = True
        Catch objException As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sets form defaults, clears the form and disables Grava/Exclui until a month is loaded. It
    ''' then checks whether the current company is grouped under another company, and if so closes
    ''' the form.
    ''' </summary>
    Public Sub Form_Load()
        Try

            '  Define Propriedades padrões do ambiente.

            ajustaPropriedadesPadrao(Me.Form)

            ' Limpa Form.

            supLimpaForm(Me.Form)
            Me.sbbButtonBar.Buttons("Grava").Enabled = False
            Me.sbbButtonBar.Buttons("Exclui").Enabled = False


            Dim strValue = FileIni.Ler("EhImplantacaoSICOM")
            ' IIf evaluates both branches, but only the chosen one is used: an empty value gives
            ' True, and any other text goes through CBool. "False" gives False, while text that is
            ' not a boolean throws and ends up in supTrataErro.
            Me.ehImplantacao = CBool(IIf(IsNullOrEmpty(strValue), True, strValue))

            Dim raRecordset As VBLibrary.DAORecordset

            ' Lists every company except the current one, so that each of their databases can be
            ' searched for a grouping row that names the current company.
            If Not supCreateRecordset("SELECT 
                	cdEmpresa
                	,nmEmpresa
                FROM gpview_esocial_empresa
                WHERE cdempresa <> " & glbCdEmpresa, 0, _
                                  glbDatabase, glbDataBaseODBC, TipoRecordset.snapShot, glbPlataforma, _
                                  raRecordset) Then
                Exit Sub
            End If
            Try
                While Not raRecordset.EOF
                    ' Opens the database of the listed company, so the grouping query below reads
                    ' that company's TCMG_EMPRESAS_AGRUPADAS through glbDataBaseEmpresa.
                    AbreDatabaseEmpresa(raRecordset("cdEmpresa").Value)

                    Dim raRecordsetAgrupadas As VBLibrary.DAORecordset
                    If Not supCreateRecordset(String.Format("SELECT *
                        FROM TCMG_EMPRESAS_AGRUPADAS
                        WHERE CD_EMPRESA = {0}", glbCdEmpresa), 0, _
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma, _
                                  raRecordsetAgrupadas) Then
                        Exit Sub
                    End If
                    Try
                        ' A match means another company already groups this one. The current
                        ' database is reopened before Ctrl+F4 is sent to close this window.
                        If Not raRecordsetAgrupadas.EOF Then
                            supSMsgBox("Empresa atual já está agrupada na Empresa " & raRecordset("cdEmpresa").Value & ".", MsgBoxStyle.Exclamation)
                            AbreDatabaseEmpresa(glbCdEmpresa)
                            SendKeys("^{F4}", False)
                            Exit Sub
                        End If
                        ' MoveNext sits inside the inner Try, so the grouping recordset is closed
                        ' through Finally on every pass, including the pass that exits early.
                        raRecordset.MoveNext()
                    Finally
                        raRecordsetAgrupadas.Close()
                    End Try
                End While
            Finally
                raRecordset.Close()
            End Try
            ' Points the company database back at the current company, because every later query
            ' on this form uses glbDataBaseEmpresa.
            AbreDatabaseEmpresa(glbCdEmpresa)
        Catch objException As Exception
            supTrataErro(Err(), Nothing)
        Finally
            ' The mouse pointer is reset in Finally, so it is restored on the early exits and
            ' after errors too.
            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Loads the record for the month typed in the mask, using the first day of that month in
    ''' mm/dd/yyyy as the DT_COMPETENCIA key. If several rows match, only the first is used. After a
    ''' successful load the mask is disabled, so the month cannot change under a loaded ID until
    ''' Limpa runs, and focus moves to the sent checkbox.
    ''' </summary>
    Private Sub ReabreArquivo()
        Dim rs As VBLibrary.DAORecordset

        If Not supCreateRecordset(String.Format("SELECT 
            	A.ID
            	,A.IN_ENVIADO
            	,A.DT_GERADO
            FROM TCMG_BAIXA_LOGICA A, TCMG_COMPETENCIA B
            WHERE A.ID_COMPETENCIA = B.id
            	AND B.DT_COMPETENCIA = '{0}'", Format6("01/" & Me.mskdtCompetencia.FormattedText, "mm/dd/yyyy", 0, 0)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma, rs) Then
            Exit Sub
        End If
        Try
            If Not rs.EOF Then
                Me.glfBaixaLogicaId = rs("ID").Value
                ' Unlike the navigation handlers, this path always formats DT_GERADO as
                ' dd/mm/yyyy.
                Me.lblDataGeracao.Caption = Format6(rs("DT_GERADO").Value, "dd/mm/yyyy", 0, 0)
                Me.chkRemessaEnviada.Checked = CBool(rs("IN_ENVIADO").Value)
            Else
                ' With no record for the month, the form is reset and Grava/Exclui are disabled,
                ' so a stale glfBaixaLogicaId cannot be saved or deleted from here.
                supSMsgBox("A data informada não possui geração de arquivos.", MsgBoxStyle.Exclamation)
                supLimpaForm(Me.Form)
                Me.sbbButtonBar.Buttons("Grava").Enabled = False
                Me.sbbButtonBar.Buttons("Exclui").Enabled = False
                supVoltaCampo(Me.mskdtCompetencia)
                Exit Sub
            End If
        Finally
            rs.Close()
        End Try
        Me.sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
        Me.sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
        Me.mskdtCompetencia.Enabled = False
        supVoltaCampo(Me.chkRemessaEnviada)
    End Sub

    ''' <summary>
    ''' Opens the generic lookup. The glb globals describe the table, the columns, their widths, the
    ''' return column and the query, then supConsultaTabela shows the grid and puts the chosen value
    ''' in glbItemSelect.
    ''' </summary>
    Public Sub mskdtCompetencia_ButtonClick()
        Try
            glbNomeDatabase = ""

            glbConnect = glbDatabaseEmpresaODBC.Connect

            glbTituloConsulta = "Competência"

            glbNomeTabela = "TCMG_COMPETENCIA"

            glbCampo = "@[dt_Competencia] [IN_ENVIADO] [DT_GERADO]"

            glbNomeColunas = "[Competência] [Enviado] [Data Geração]"

            glbTamanhoColunas = "15 12 12"

            glbRetorno = "dt_Competencia"



            ' IN_ENVIADO is stored as -1 for sent, so the CASE shows 'S' for -1 and 'N' for
            ' anything else. Rows are listed newest month first.
            glbSQL = "Select TCMG_COMPETENCIA.DT_Competencia, CASE WHEN TCMG_BAIXA_LOGICA.IN_ENVIADO = -1 THEN 'S' ELSE 'N' END as IN_ENVIADO, TCMG_BAIXA_LOGICA.DT_GERADO from TCMG_COMPETENCIA  "
            glbSQL += "Inner Join TCMG_BAIXA_LOGICA ON (ID_COMPETENCIA = TCMG_COMPETENCIA.ID) "
            glbSQL += " ORDER BY DT_COMPETENCIA DESC "
            supConsultaTabela("", Nothing)

            ' The chosen date is reduced to a month, and glbItemSelect is reset to Null6 so a
            ' later lookup does not reuse it. The TAB then moves focus out of the mask, so the
            ' leave handling loads the month.
            If glbItemSelect <> "" Then
                Me.mskdtCompetencia.Text = Format6(glbItemSelect, "MM/YYYY", 0, 0)
                glbItemSelect = Null6
                supVoltaCampo(Me.mskdtCompetencia)
                SendKeys("{TAB}", False)
            End If

        Catch objException As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the typed month and then loads it through ReabreArquivo. The checks at the top
    ''' stop this when focus has moved to one of the navigation buttons, so clicking a button does
    ''' not first validate and load the month being left.
    ''' </summary>
    Public Sub mskdtCompetencia_Leave()
        Try
            If Me.Form.ActiveControl6 Is Me.cmdProximaCompetencia Then
                Exit Sub
            End If
            If Me.Form.ActiveControl6 Is Me.cmdCompetenciaAnterior Then
                Exit Sub
            End If
            If Me.Form.ActiveControl6 Is Me.cmdPrimeiraCompetencia Then
                Exit Sub
            End If
            If Me.Form.ActiveControl6 Is Me.cmdUltimaCompetencia Then
                Exit Sub
            End If

            ' Any failed check below disables Grava and puts focus back in the mask, so an invalid
            ' month can never be saved.
            If supValidaCampo(Me.mskdtCompetencia) = False Then Exit Sub

            If Me.mskdtCompetencia.FormattedText <> "" Then
                If ValidaData_Suplementar(Me.mskdtCompetencia, "", True) <> True Then
                    Me.sbbButtonBar.Buttons("Grava").Enabled = False
                    supVoltaCampo(Me.mskdtCompetencia)
                    Exit Sub
                End If

                ' The mask holds only mm/yyyy, so "01/" is added in front to make a full date for
                ' the check.
                If Not IsDate6("01/" & Me.mskdtCompetencia.FormattedText) Then
                    supSMsgBox("Data inválida " & Me.mskdtCompetencia.Text, MsgBoxStyle.Critical)
                    Me.sbbButtonBar.Buttons("Grava").Enabled = False
                    supVoltaCampo(Me.mskdtCompetencia)
                    Exit Sub
                End If

            Else
                If Not supCampoPreenchido(Me.mskdtCompetencia) Then
                    Me.sbbButtonBar.Buttons("Grava").Enabled = False
                    supVoltaCampo(Me.mskdtCompetencia)
                    Exit Sub
                End If
            End If

            ReabreArquivo()
        Catch objException As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the generation record for the loaded month after a Yes/No confirmation and an
    ''' authorization check. Both deletes run in one transaction keyed by glfBaixaLogicaId. On any
    ''' exception the work is rolled back and rethrown to the outer Catch, which reports it through
    ''' supTrataErro.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Try

            ' Confirma deleção do Item.

            Dim stMensagem As String

            stMensagem = "A geração dos arquivos para esta competência será excluída. Deseja continuar?"

            If supFMsgBox(stMensagem, MsgBoxStyle.YesNo + MsgBoxStyle.Question, 0) = MsgBoxResult.No Then Exit Sub

            '  Verifica se tem autorização do usuário para Deleção do Item.

            If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Exclui") Then Exit Sub

            supBeginTrans()

            Try
                ' The data rows that point to the record through ID_BAIXA_LOGICA are deleted
                ' before the TCMG_BAIXA_LOGICA row itself.
                If Not supCreateRecordset("DELETE FROM TCMG_BAIXA_LOGICA_DADOS WHERE ID_BAIXA_LOGICA = " & glfBaixaLogicaId, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.execute, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                If Not supCreateRecordset("DELETE FROM TCMG_BAIXA_LOGICA WHERE ID = " & glfBaixaLogicaId, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.execute, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                supLogAtualizacao(Me.sbbButtonBar.Menu, "EXC Controle de Envio Data = " & Format6(Me.mskdtCompetencia.FormattedText, "mm/yyyy", 0, 0) & " Remessa Enviada = " & Me.chkRemessaEnviada.Value)
                supCommitTrans()
            Catch
                supRollback()
                Throw
            End Try
            ' After a successful delete the form is cleared and both action buttons are disabled
            ' until another month is loaded.
            supLimpaForm(Me.Form)
            Me.sbbButtonBar.Buttons("Grava").Enabled = False
            Me.sbbButtonBar.Buttons("Exclui").Enabled = False
            supVoltaCampo(Me.mskdtCompetencia)

        Catch objException As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The result depends on the checkbox. When checked, the record is marked as sent and data is
    ''' copied into the following month for every grouped company. When unchecked, the generation
    ''' record is deleted, the same as Exclui. Both paths share one transaction that is rolled back
    ''' and rethrown on exceptions.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Try

            If Not supPermiteGravacao(Me.Form, False, True) Then Exit Sub

            If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Grava") Then Exit Sub

            ' From 02/2013 on, the previous month must have a sent record. Months 03/2016 and
            ' 04/2016 are exempt, because for 04/2016 the previous month formats as 201603. For
            ' example, saving 05/2023 requires a sent row for 04/01/2023.
            If Format6(Me.mskdtCompetencia.FormattedText, "yyyymm", 0, 0) >= 201302 And (Format6(Me.mskdtCompetencia.FormattedText, "yyyymm", 0, 0) <> "201603" And Format6(DateAdd6("m", -1, Me.mskdtCompetencia.FormattedText), "yyyymm", 0, 0) <> "201603") Then
                Dim rs As VBLibrary.DAORecordset

                If Not supCreateRecordset(String.Format("SELECT count(*) QTD
                    FROM TCMG_COMPETENCIA
                    INNER JOIN TCMG_BAIXA_LOGICA
                    	ON TCMG_BAIXA_LOGICA.ID_Competencia = TCMG_COMPETENCIA.ID
                    WHERE TCMG_BAIXA_LOGICA.IN_ENVIADO = -1
                    	AND TCMG_COMPETENCIA.DT_COMPETENCIA = '{0}'", Format6(DateAdd6("m", -1, Me.mskdtCompetencia.FormattedText), "mm/dd/yyyy", 0, 0)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma, rs) Then
                    Exit Sub
                End If
                Try
                    ' A count of zero blocks the save and clears the form, unless ehImplantacao is
                    ' True, in which case the missing previous month is allowed.
                    If rs("qtd").Value = 0 Then
                        If Not ehImplantacao Then
                            supSMsgBox("A competência anterior deve estar gerada e enviada.", MsgBoxStyle.Information)
                            supLimpaForm(Me.Form)
                            Me.sbbButtonBar.Buttons("Grava").Enabled = False
                            Me.sbbButtonBar.Buttons("Exclui").Enabled = False
                            supVoltaCampo(Me.mskdtCompetencia)
                            Exit Sub
                        End If
                    End If
                Finally
                    rs.Close()
                End Try
            End If

            ' An unchecked box means the save will delete the generation record, so the user
            ' confirms first. Answering No clears the form and changes nothing.
            If Not Me.chkRemessaEnviada.Checked Then
                If supFMsgBox("A geração dos arquivos para esta competência será excluída. Deseja continuar?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, 0) = MsgBoxResult.No Then
                    supLimpaForm(Me.Form)
                    Exit Sub
                End If
            End If

            supBeginTrans()
            Try
                If Me.chkRemessaEnviada.Checked Then
                    ' The array is 1-based: index 0 is never used and index 1 is the current
                    ' company. Each CD_EMPRESA from the current company's TCMG_EMPRESAS_AGRUPADAS
                    ' is then added at the end. For example, grouping rows 7 and 9 give indexes
                    ' 1..3 as current, 7, 9.
                    Dim empresasAgrupadas(1) As Object
                    empresasAgrupadas(1) = glbCdEmpresa
                    Dim rs As VBLibrary.DAORecordset
                    If Not supCreateRecordset("SELECT * FROM TCMG_EMPRESAS_AGRUPADAS", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma, rs) Then
                        Exit Sub
                    End If
                    Try
                        While Not rs.EOF
                            ReDim Preserve empresasAgrupadas(UBound6(empresasAgrupadas, 1) + 1)
                            empresasAgrupadas(UBound6(empresasAgrupadas, 1)) = rs("CD_EMPRESA").Value
                            rs.MoveNext()
                        End While
                    Finally
                        rs.Close()
                    End Try
                    Dim sicomGera As ISicomGera
                    ' The builder gets the year of the month after the one on screen, and
                    ' COMPETENCIA gets that following month as dd/mm/yyyy. So 12/2023 passes a
                    ' year of 2024 and a date in 01/2024.
                    sicomGera = SicomGeraBuilder(Format6(Format6(DateAdd6("m", 1, Me.mskdtCompetencia.FormattedText), "dd/mm/yyyy", 0, 0), "yyyy", 0, 0), "", "")
                    sicomGera.COMPETENCIA = Format6(DateAdd6("m", 1, Me.mskdtCompetencia.FormattedText), "dd/mm/yyyy", 0, 0)
                    ' Index 1 is the current company, whose database is already open. Every other
                    ' index opens its own database before the copy, so
                    ' CopiaDadosCompetenciaAnterior runs once in each company's database.
                    For i As Short = 1 To UBound6(empresasAgrupadas, 1)
                        If i > 1 Then
                            AbreDatabaseEmpresa(empresasAgrupadas(i))
                        End If
                        sicomGera.CopiaDadosCompetenciaAnterior()
                    Next i
                    ' The current company's database is reopened before the UPDATE, because
                    ' glfBaixaLogicaId belongs to that company's TCMG_BAIXA_LOGICA.
                    AbreDatabaseEmpresa(glbCdEmpresa)

                    ' -1 is the sent value. It matches the CBool read in the navigation handlers
                    ' and the CASE in the lookup query.
                    If Not supCreateRecordset(String.Format("UPDATE TCMG_BAIXA_LOGICA
                        SET IN_ENVIADO = - 1
                        WHERE ID = {0}", glfBaixaLogicaId), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.execute, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If
                    supLogAtualizacao(Me.sbbButtonBar.Menu, "ALT Controle de Envio Data = " & Format6(Me.mskdtCompetencia.FormattedText, "mm/yyyy", 0, 0) & " Remessa Enviada = " & Me.chkRemessaEnviada.Value)
                Else
                    ' Same two deletes as Exclui, in the same order, with the data rows removed
                    ' before their TCMG_BAIXA_LOGICA row.
                    If Not supCreateRecordset("DELETE FROM TCMG_BAIXA_LOGICA_DADOS WHERE ID_BAIXA_LOGICA = " & glfBaixaLogicaId, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.execute, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If

                    If Not supCreateRecordset("DELETE FROM TCMG_BAIXA_LOGICA WHERE ID = " & glfBaixaLogicaId, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.execute, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If

                    supLogAtualizacao(Me.sbbButtonBar.Menu, "EXC Controle de Envio Data = " & Format6(Me.mskdtCompetencia.FormattedText, "mm/yyyy", 0, 0) & " Remessa Enviada = " & Me.chkRemessaEnviada.Value)
                End If
                supCommitTrans()
            Catch
                supRollback()
                Throw
            End Try

            ' Whichever branch ran, the form is reset and Grava/Exclui are disabled, so the next
            ' action needs a month to be loaded again.
            supLimpaForm(Me.Form)
            Me.sbbButtonBar.Buttons("Grava").Enabled = False
            Me.sbbButtonBar.Buttons("Exclui").Enabled = False
            supVoltaCampo(Me.mskdtCompetencia)


        Catch objException As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Re-enables the mask, which ReabreArquivo disabled, and clears the displayed values.
    ''' glfBaixaLogicaId keeps its value, but Grava and Exclui stay disabled until a new load sets
    ''' it again.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            Me.mskdtCompetencia.Enabled = True
            Me.mskdtCompetencia.Clear()
            Me.chkRemessaEnviada.Checked = False
            Me.sbbButtonBar.Buttons("Grava").Enabled = False
            Me.sbbButtonBar.Buttons("Exclui").Enabled = False
            lblDataGeracao.Caption = ""
            supVoltaCampo(Me.mskdtCompetencia)
        Catch objException As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

#End Region

#Region " Constructors "

    ''' <summary>
    ''' Passes the form to SUControlador; the handlers reach that form through Me.Form.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

#End Region

End Class
