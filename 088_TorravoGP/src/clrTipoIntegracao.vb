' Maintains integration types: it loads a TipoIntegracao row into the form's controls, checks each
' field as focus leaves it, and on the button bar saves, deletes or copies a type together with
' its per-type Variavel table. Lookups fill the shared glb variables, call supConsultaTabela and
' read the pick back from glbItemSelect. Loading a type stores the saved indicator, filial flag
' and insert mode in the Loc fields, and sbbButtonBar_Grava compares them with the form before
' writing. Codes below 100 are base types, and copies of base type N use codes N*100 to N*100+99.
' SQL text varies with glbPlataforma: 1 Access, 2 SQL Server, 3 Oracle.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

''' <summary>
''' Builds on SUControlador, whose Form member (used here as Me.Form) gives access to the active
''' control and is passed to the permission, default-property and form-clearing helpers.
''' </summary>
Public Class clrTipoIntegracao
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Passes the owning form to SUControlador, which makes it available as Me.Form to every
    ''' handler below.
    ''' </summary>
    Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    Private snpParametrosIntegracao As VBLibrary.DAORecordset
    ''' <summary>
    ''' Holds the TipoIntegracao row being shown. The navigation handlers clone glbSnapShot into it,
    ''' Leitura opens it directly, and each of them closes it once the controls are filled.
    ''' </summary>
    Private snpTipoIntegracao As VBLibrary.DAORecordset
    Private snpTipoIntegracaoCampo As VBLibrary.DAORecordset
    Private LocTabelaCampo() As typQualquer
    Private locIndice As Short
    ''' <summary>
    ''' Insert flag. Leitura sets it to True (-1) before looking the code up and back to 0 when the
    ''' row exists, and the navigation handlers set it to 0. sbbButtonBar_Grava builds an INSERT
    ''' when it is nonzero and an UPDATE otherwise.
    ''' </summary>
    Private LocInIncluir As Short
    ''' <summary>
    ''' Holds inTotalFilial as stored when Leitura loaded the type (-1 set, 0 not), and Limpa_Form
    ''' resets it to 0. Grava uses it to notice that the filial option was cleared on a type whose
    ''' table already holds filial rows.
    ''' </summary>
    Private LocInTotalFilial As Short
    ''' <summary>
    ''' Organograma and level of the loaded type, copied in on each load and reset to 0 by
    ''' Limpa_Form.
    ''' </summary>
    Private LoccdOrganogramaAnt As Short
    Private LoccdNivelQuebraAnt As Short
    ''' <summary>
    ''' Indicator code of the loaded type. Every load zeroes it first, so 0 means no indicator was
    ''' loaded. Grava compares it with mskcdIndicador: loaded 5 and now 7 triggers the row check,
    ''' while loaded 0 never does.
    ''' </summary>
    Private LoccdIndicadorAnt As Short
    ''' <summary>
    ''' The form hands its controls to this controller through these properties, and the handlers
    ''' read and write them directly.
    ''' </summary>
    Public Property chkConsideraRateio As SUControls.ISUCheckBox
    Public Property mskValorRateio As SUControls.ISUMask
    Public Property chkIntegracaoPadrao As SUControls.ISUCheckBox
    Public Property chkinTotalFilial As SUControls.ISUCheckBox
    Public Property sbbButtonBar As SUControls.ISUButtonBar
    Public Property mskcdIndicador As SUControls.ISUMask
    Public Property lblDsNivel As SUControls.ISULabel
    Public Property mskNrNivel As SUControls.ISUMask
    Public Property mskcdOrganograma As SUControls.ISUMask
    Public Property msknrNivelCCusto As SUControls.ISUMask
    Public Property mskcdTipo As SUControls.ISUMask
    Public Property msknrNivelFilial As SUControls.ISUMask
    Public Property lbldsOrganograma As SUControls.ISULabel
    Public Property txtdsTipo As SUControls.ISUMask
    Public Property mskcdVerbaCCusto As SUControls.ISUMask
    Public Property lbldsVerbaCCusto As SUControls.ISULabel
    Public Property cmdCopias As SUControls.ISUCommandButton
    Public Property msknrTamanho As SUControls.ISUMask
    Public Property cboidIntegracao As SUControls.ISUComboBox
    Public Property txtdsCaminho As SUControls.ISUMask
    Public Property lblCopias As SUControls.ISULabel
    Public Property cmdPrimeiroTipo As SUControls.ISUCommandButton
    Public Property lbldsNivelFilial As SUControls.ISULabel
    Public Property lbldsNivelCCusto As SUControls.ISULabel
    Public Property lbldsIndicador As SUControls.ISULabel
    Public Property cmdProximoTipo As SUControls.ISUCommandButton
    Public Property cmdTipoAnterior As SUControls.ISUCommandButton
    Public Property cmdUltimoTipo As SUControls.ISUCommandButton

#Region "Métodos"

    ''' <summary>
    ''' Ties the rateio limit field to this box. When checked, the field is enabled and gets focus
    ''' so a value can be typed. When cleared, the text is forced to 0 and the field is disabled, so
    ''' Grava stores 0 for vlMaximoRateio. Nothing happens if supValidaCampo rejects the leave.
    ''' </summary>
    Public Sub chkConsideraRateio_Leave()
        Try
            If Not supValidaCampo(chkConsideraRateio) Then Exit Sub
            If chkConsideraRateio.VALUE = 1 Then
                mskValorRateio.Enabled = True
                supVoltaCampo(mskValorRateio)
            Else
                mskValorRateio.Text = "0"
                mskValorRateio.Enabled = False
            End If
        Catch ex As Exception
            ' Errors are reported through supTrataErro with the VB Err object, and the handler
            ' then returns.
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Only runs the shared field check. The default flag takes effect in Grava, which first resets
    ''' inIntegracaoPadrao on every row.
    ''' </summary>
    Public Sub chkIntegracaoPadrao_Leave()
        Try
            If Not supValidaCampo(chkIntegracaoPadrao) Then Exit Sub
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Only runs the shared field check. The filial option takes effect in Grava, which checks
    ''' existing rows and adds or drops the cdFilial column.
    ''' </summary>
    Public Sub chkinTotalFilial_Leave()
        Try
            If Not supValidaCampo(chkinTotalFilial) Then Exit Sub
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Rejects a zero limit by comparing the formatted text with "0". On a match it warns and
    ''' returns focus to the field so a value above zero is entered.
    ''' </summary>
    Public Sub mskValorRateio_Leave()
        Try
            If Not supValidaCampo(mskValorRateio) Then Exit Sub
            If mskValorRateio.FormattedText = "0" Then
                supSMsgBox("O valor tem que ser maior que zero.", vbExclamation)
                supVoltaCampo(mskValorRateio)
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Receives button-bar buttons that have no dedicated handler, keyed by caption. Only "Cópia"
    ''' is handled, and it starts the copy routine. Errors are shown as a translated message box
    ''' instead of going through supTrataErro.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try
            Select Case parEvento
                Case "Cópia"
                    Call cmdCopia_Click()
            End Select
        Catch ex As Exception
            ' supRetornaErroTraduzido turns the Err object into the text shown with the critical
            ' icon.
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the IndicadorFuncional lookup ordered by description. On a pick it writes the code and
    ''' its description, then resets glbItemSelect so an empty result from a later lookup is not
    ''' confused with this pick.
    ''' </summary>
    Public Sub mskcdIndicador_ButtonClick()
        Try
            ' Access (platform 1) is addressed by database name with an empty connect string. The
            ' other platforms use the ODBC connect string with an empty name. Every lookup in this
            ' class sets the same pair.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.NAME
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.CONNECT
            End If

            glbTituloConsulta = "Indicador Funcional"
            glbNomeTabela = "IndicadorFuncional"
            glbCampo = "[cdIndicador] [dsIndicador]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdIndicador"
            glbSQL = "Select * from IndicadorFuncional order by dsIndicador"

            ' supConsultaTabela works from the glb settings above. The chosen value comes back in
            ' glbItemSelect, which is empty when nothing was picked.
            supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                mskcdIndicador.Text = glbItemSelect
                ' BuscaDescricao reads dsIndicador for the picked cdIndicador, so the label
                ' matches the code just written.
                lbldsIndicador.Caption = BuscaDescricao("IndicadorFuncional", Val(mskcdIndicador.Text), "cdIndicador", "dsIndicador", "")
                glbItemSelect = VB6VariantMethods.Null6
                supVoltaCampo(mskcdIndicador)
            Else
                supVoltaCampo(mskcdIndicador)
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Level lookup for the chosen organograma. With no organograma typed it returns at once,
    ''' because ConsultaTabela("Nivel") receives the organograma through glbParametro.
    ''' </summary>
    Public Sub mskNrNivel_ButtonClick()
        Try
            DoEvents6()
            If Trim(mskcdOrganograma.Text) = "" Then Exit Sub
            glbParametro = mskcdOrganograma.Text
            ConsultaTabela("Nivel", "")
            If glbItemSelect <> "" Then
                mskNrNivel.Text = glbItemSelect
                ' ProcuraNivel turns the organograma and level number into the level's description
                ' for the label.
                lblDsNivel.Caption = ProcuraNivel(mskcdOrganograma.Text, Val(mskNrNivel.Text))
                glbItemSelect = VB6VariantMethods.Null6
                supVoltaCampo(mskNrNivel)
            Else
                supVoltaCampo(mskNrNivel)
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Lists the VariavelCampo rows of the current type as cost-centre levels; for example, type 4
    ''' gives "where cdVariavelTipo = 4". Focus returns to the field before the pick is checked. On
    ''' a pick, a TAB keystroke moves focus on, so the field's Leave handler validates it and fills
    ''' the label.
    ''' </summary>
    Public Sub msknrNivelCCusto_ButtonClick()
        Try
            DoEvents6()

            glbParametro = mskcdTipo.Text

            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.NAME
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.CONNECT
            End If
            glbTituloConsulta = "Estrutura do Plano de Contas"
            glbNomeTabela = "variavelCampo"
            glbCampo = "[NrVariavelCampo] [DsLabelTela]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "NrVariavelCampo"
            glbSQL = "Select * from VariavelCampo where"
            ' Val keeps the filter numeric, so a blank type code becomes 0.
            glbSQL = glbSQL & " cdVariavelTipo = " & Val(glbParametro)
            supConsultaTabela("", Nothing)
            supVoltaCampo(msknrNivelCCusto)
            If glbItemSelect <> "" Then
                msknrNivelCCusto.Text = glbItemSelect
                glbItemSelect = VB6VariantMethods.Null6
                ' SendKeys with False does not wait for the keystroke to be processed before
                ' continuing.
                SendKeys("{TAB}", False)
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same level lookup as mskNrNivel_ButtonClick, but for the filial level. Grava writes this
    ''' value to Organograma.nrNivelFilial rather than to TipoIntegracao.
    ''' </summary>
    Public Sub msknrNivelFilial_ButtonClick()
        Try
            DoEvents6()
            If Trim(mskcdOrganograma.Text) = "" Then Exit Sub
            glbParametro = mskcdOrganograma.Text
            ConsultaTabela("Nivel", "")
            If glbItemSelect <> "" Then
                Me.msknrNivelFilial.Text = glbItemSelect
                Me.lbldsNivelFilial.Caption = ProcuraNivel(Me.mskcdOrganograma.Text, Val(Me.msknrNivelFilial.Text))
                glbItemSelect = VB6VariantMethods.Null6
                supVoltaCampo(msknrNivelFilial)
            Else
                supVoltaCampo(msknrNivelFilial)
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Organograma lookup under an hourglass cursor. The cursor is restored on both the cancel path
    ''' and the normal path, and a pick fills the description through LeituraOrganograma.
    ''' </summary>
    Public Sub mskcdOrganograma_ButtonClick()
        Try
            DoEvents6()
            ' The cursor is reset explicitly before each normal exit, because this handler has no
            ' Finally block.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.NAME
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.CONNECT
            End If
            glbTituloConsulta = "Organograma"
            glbNomeTabela = "Organograma"
            glbCampo = "[cdOrganograma] [DsOrganograma]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdOrganograma"
            glbSQL = "Select * from Organograma"
            glbSQL = glbSQL & " order by dsOrganograma"
            supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                mskcdOrganograma.Text = glbItemSelect
                ' LeituraOrganograma returns the description shown next to the code, which is the
                ' same check mskcdOrganograma_Leave relies on.
                lbldsOrganograma.Caption = LeituraOrganograma(Me.mskcdOrganograma.Text)
            Else
                supVoltaCampo(mskcdOrganograma)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            If mskcdOrganograma.Text = "" Then
                supVoltaCampo(mskcdOrganograma)
            Else
                supVoltaCampo(mskcdOrganograma)
            End If
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Picks an existing integration type and loads it at once through Leitura. Focus then moves to
    ''' the description, because Leitura disables the code field.
    ''' </summary>
    Public Sub mskcdTipo_ButtonClick()
        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            glbTituloConsulta = "Tipo Integração"
            glbNomeTabela = "TipoIntegracao"
            glbCampo = "[cdTipoIntegracao] [dsTipoIntegracao]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdTipoIntegracao"
            glbSQL = "Select * from TipoIntegracao "
            glbSQL = glbSQL & " order by dsTipoIntegracao"

            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.NAME
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.CONNECT
            End If
            supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                mskcdTipo.Text = glbItemSelect
                Call Leitura()
                ' The code field is disabled after Leitura, so focus goes to the first editable
                ' field.
                supVoltaCampo(txtdsTipo)
            Else
                supVoltaCampo(mskcdTipo)
            End If
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Verba lookup limited to verbas already present in the type's own table; for example, type 4
    ''' joins Verba with Variavel4. ProcuraTabela checks that the table exists first, and if it does
    ''' not, the user is told to build the structure and enter verbas.
    ''' </summary>
    Public Sub mskcdVerbaCCusto_ButtonClick()
        Try
            DoEvents6()
            If Not ProcuraTabela("Variavel" & Val(mskcdTipo.Text)) Then
                supSMsgBox("A Verba só pode ser Informada depois de Criar a estrutura e Informar as Verbas.", vbExclamation)
                supVoltaCampo(mskcdVerbaCCusto)
                Exit Sub
            End If
            glbTituloConsulta = "Consulta de Verbas Contábeis"
            glbNomeTabela = "Verba"
            glbCampo = "cdVerba dsVerba"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdVerba"

            ' GROUP BY collapses the many Variavel rows per verba into one list entry per code and
            ' description.
            glbSQL = "SELECT Verba.CdVerba, Verba.DsVerba FROM Verba, Variavel" & Val(mskcdTipo.Text)
            glbSQL = glbSQL & " where Verba.CdVerba = Variavel" & Val(mskcdTipo.Text) & ".cdVerba"
            glbSQL = glbSQL & " group BY  Verba.CdVerba, Verba.DsVerba"

            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.NAME
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.CONNECT
            End If

            supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                mskcdVerbaCCusto.Text = glbItemSelect
                ' Procuraverba with "A" supplies the label text for the picked code, and the TAB
                ' that follows moves focus to the next field.
                lbldsVerbaCCusto.Caption = Procuraverba(mskcdVerbaCCusto.Text, "A")
                glbItemSelect = VB6VariantMethods.Null6
                SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskcdVerbaCCusto)
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region

#Region "Rotinas"

    ''' <summary>
    ''' Copies the base type in mskcdTipo to the first free code in its copy range, inside one
    ''' transaction. The Variavel table is duplicated and given a key, the TipoIntegracao header is
    ''' inserted again under the new code, and four child tables are copied through a temporary Work
    ''' table. For example, copying type 3 when 300 and 301 already exist uses 302.
    ''' </summary>
    Private Sub cmdCopia_Click()
        Dim parCodigoCopia As Short, parSQL As String
        Try
            ' Copies of type N start at N*100. For a base code below 100 the start is at most
            ' 9900, which fits a Short.
            parCodigoCopia = CShort(Val(mskcdTipo.Text) * 100)

            ' Verifica Tipo de Integração para Cópia
            While True
                parSQL = "Select * from TipoIntegracao where cdTipoIntegracao = " & parCodigoCopia
                If Not supCreateRecordset(parSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Sub
                If glbSnapShot.EOF Then
                    glbSnapShot.Close()
                    Exit While
                Else
                    glbSnapShot.Close()
                    parCodigoCopia = parCodigoCopia + 1
                End If
            End While

            ' Verifica limite de Cópias
            If parCodigoCopia = Val(mskcdTipo.Text) * 100 + 100 Then
                supSMsgBox("Número de Cópias foi Excedido.", vbExclamation)
                Exit Sub
            End If

            'Verifica se o usuário deseja realmente Copiar
            If supFMsgBox("Confirma Cópia para Tipo de Integração " & parCodigoCopia & "?", vbYesNo + vbQuestion, 0) <> vbYes Then Exit Sub

            ' Cria Cópia de Segurança das Informações
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Everything from here to supCommitTrans runs in one transaction. The key and header
            ' steps roll back when they fail.
            supBeginTrans()

            ' Oracle clones the table with CREATE TABLE AS SELECT, while Access and SQL Server use
            ' SELECT INTO. Either way the new table holds the base table's rows; for example,
            ' Variavel302 is built from Variavel3.
            If glbPlataforma = 3 Then  ' Oracle
                parSQL = "Create Table Variavel" & parCodigoCopia & " as Select * from Variavel" & Val(mskcdTipo.Text)
            Else
                parSQL = "Select * into Variavel" & parCodigoCopia & " from Variavel" & Val(mskcdTipo.Text)
            End If
            If Not supCreateRecordset(parSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

            ' The cloned table gets a five-column primary key on verba, local contabil,
            ' classification type and the debit and credit flags, written in each platform's own
            ' syntax.
            If glbPlataforma = 2 Then ' SQL Server
                parSQL = "ALTER TABLE Variavel" & parCodigoCopia & " WITH NOCHECK ADD"
                parSQL = parSQL & " CONSTRAINT IDX_Variavel" & parCodigoCopia & " PRIMARY KEY CLUSTERED"
                parSQL = parSQL & "    ("
                parSQL = parSQL & "       [CdVerba],"
                parSQL = parSQL & "       [cdLocalContabil],"
                parSQL = parSQL & "       [CdTipoClassificacao],"
                parSQL = parSQL & "       [inDebito],"
                parSQL = parSQL & "       [inCredito]"
                parSQL = parSQL & "    )  "
                If Not supCreateRecordset(parSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If
            ElseIf glbPlataforma = 3 Then ' Oracle
                parSQL = "ALTER TABLE Variavel" & parCodigoCopia & " ADD Primary Key (CdVerba,cdLocalContabil,CdTipoClassificacao,inDebito,inCredito)"
                If Not supCreateRecordset(parSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If
            Else ' Access
                parSQL = "CREATE INDEX PrimaryKey ON Variavel" & parCodigoCopia & " ("
                parSQL = parSQL & "CdVerba,"
                parSQL = parSQL & "cdLocalContabil,"
                parSQL = parSQL & "CdTipoClassificacao,"
                parSQL = parSQL & "inDebito,"
                parSQL = parSQL & "inCredito"
                parSQL = parSQL & ") WITH PRIMARY"
                If Not supCreateRecordset(parSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If
                ' Access keeps a cached TableDefs collection, so it is refreshed for the new table
                ' to be found by name later, as ProcuraTabela does.
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            '       <Tabela: Tipo de Integração> ***************************************************************

            parSQL = "Select * from TipoIntegracao"
            ' Reads the base header so its layout settings carry over to the copy.
            parSQL = parSQL & " where cdTipoIntegracao =" & Val(mskcdTipo.Text)
            If Not supCreateRecordset(parSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                supRollback()
                Exit Sub
            End If

            ' The copy gets inIntegracaoPadrao 0, so it is never the default, and a generated
            ' description such as "Cópia do Tipo Integração 3". The numeric settings are taken
            ' from the base row unchanged. No header is written if the base row is missing.
            If Not glbSnapShot.EOF Then
                parSQL = "INSERT INTO TipoIntegracao ("
                parSQL = parSQL & "CdTipoIntegracao, "
                parSQL = parSQL & "inIntegracaoPadrao,"
                parSQL = parSQL & "DsTipoIntegracao, "
                parSQL = parSQL & "nrTamanhoClassificacao, "
                parSQL = parSQL & "cdOrganogramaContabil,"
                parSQL = parSQL & "NrNivelIntegracao,"
                parSQL = parSQL & "inTotalFilial,"
                parSQL = parSQL & "nrNivelCCusto,"
                parSQL = parSQL & "cdVerbaCCusto"
                parSQL = parSQL & ") VALUES ("
                parSQL = parSQL & parCodigoCopia & ", "
                parSQL = parSQL & "0,"
                parSQL = parSQL & "'Cópia do Tipo Integração " & Val(mskcdTipo.Text) & "', "
                parSQL = parSQL & glbSnapShot("nrTamanhoClassificacao").value & ", "
                parSQL = parSQL & glbSnapShot("cdOrganogramaContabil").value & ", "
                parSQL = parSQL & glbSnapShot("NrNivelIntegracao").value & ","
                parSQL = parSQL & glbSnapShot("inTotalFilial").value & ","
                parSQL = parSQL & glbSnapShot("nrNivelCCusto").value & ","
                parSQL = parSQL & glbSnapShot("cdVerbaCCusto").value
                parSQL = parSQL & ")"
                If Not supCreateRecordset(parSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If
            End If
            ' The header recordset is closed before glbSnapShot is reused by the child-table
            ' statements.
            glbSnapShot.Close()

            '       < Tabela: Tipo de Classificação Contábil> **************************************************

            If glbPlataforma = 3 Then
                parSQL = "Create Table Work" & parCodigoCopia & " as Select * from TipoClassificacaoContabil where cdTipoIntegracao =" & Val(mskcdTipo.Text)
            Else
                parSQL = "Select * into Work" & parCodigoCopia & " from TipoClassificacaoContabil where cdTipoIntegracao =" & Val(mskcdTipo.Text)
            End If
            If Not supCreateRecordset(parSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

            ' The renumbering happens in the work table, so the base type's own rows are never
            ' changed.
            parSQL = "Update Work" & parCodigoCopia & " set cdTipoIntegracao =" & parCodigoCopia
            If Not supCreateRecordset(parSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

            parSQL = "Insert into TipoClassificacaoContabil Select * from Work" & parCodigoCopia
            If Not supCreateRecordset(parSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

            ' The same work table name is used for the next child table, so it has to be dropped
            ' before the next SELECT INTO creates it again.
            parSQL = "Drop Table Work" & parCodigoCopia
            If Not supCreateRecordset(parSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

            '       </Tabela: Tipo de Classificação Contábil> *************************************************


            '       < Tabela: Tipo de Classificação Contábil Campo > *************************************************

            If glbPlataforma = 3 Then
                parSQL = "Create Table Work" & parCodigoCopia & " as Select * from TipoClassificacaoContabilCampo where cdTipoIntegracao =" & Val(mskcdTipo.Text)
            Else
                parSQL = "Select * into Work" & parCodigoCopia & " from TipoClassificacaoContabilCampo where cdTipoIntegracao =" & Val(mskcdTipo.Text)
            End If
            If Not supCreateRecordset(parSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub


            parSQL = "Update Work" & parCodigoCopia & " set cdTipoIntegracao =" & parCodigoCopia
            If Not supCreateRecordset(parSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

            parSQL = "Insert into TipoClassificacaoContabilCampo Select * from Work" & parCodigoCopia
            If Not supCreateRecordset(parSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

            parSQL = "Drop Table Work" & parCodigoCopia
            If Not supCreateRecordset(parSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

            '       </Tabela: Tipo de Classificação Contábil Campo > *************************************************

            '       < Tabela: Variável Classificação Contábil> *************************************************

            If glbPlataforma = 3 Then
                parSQL = "Create Table Work" & parCodigoCopia & " as Select * from VariavelCampo where cdVariavelTipo =" & Val(mskcdTipo.Text)
            Else
                parSQL = "Select * into Work" & parCodigoCopia & " from VariavelCampo where cdVariavelTipo =" & Val(mskcdTipo.Text)
            End If
            If Not supCreateRecordset(parSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

            parSQL = "Update Work" & parCodigoCopia & " set cdVariavelTipo =" & parCodigoCopia
            If Not supCreateRecordset(parSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

            parSQL = "Insert into VariavelCampo Select * from Work" & parCodigoCopia
            If Not supCreateRecordset(parSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

            parSQL = "Drop Table Work" & parCodigoCopia
            If Not supCreateRecordset(parSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

            '       </Tabela: Variável Classificação Contábil> *************************************************

            '       < Tabela: Variável Classificação Contábil Tabela Campo> *************************************************

            If glbPlataforma = 3 Then
                parSQL = "Create Table Work" & parCodigoCopia & " as Select * from VariavelTabelaCampo where cdVariavelTipo =" & Val(mskcdTipo.Text)
            Else
                parSQL = "Select * into Work" & parCodigoCopia & " from VariavelTabelaCampo where cdVariavelTipo =" & Val(mskcdTipo.Text)
            End If
            If Not supCreateRecordset(parSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

            parSQL = "Update Work" & parCodigoCopia & " set cdVariavelTipo =" & parCodigoCopia
            If Not supCreateRecordset(parSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

            parSQL = "Insert into VariavelTabelaCampo Select * from Work" & parCodigoCopia
            If Not supCreateRecordset(parSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

            parSQL = "Drop Table Work" & parCodigoCopia
            If Not supCreateRecordset(parSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

            '       </Tabela: Variável Classificação Contábil Tabela Campo> *************************************************

            supCommitTrans()

            ' After the commit the form is cleared, so the user reloads the base type or the new
            ' copy to see it.
            supLimpaForm(Me.Form)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Opens frmParametrizaçãoCopias modally (Show with 1) and passes the base type code through
    ''' glbParametro.
    ''' </summary>
    Public Sub cmdCopias_Click()
        Try
            glbParametro = Val(mskcdTipo.Text)
            ContabilForms.frmParametrizaçãoCopias.Show(1, Nothing)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the shown type. Codes above 99 are copies and go through ExclusaoCopia. Base types
    ''' must pass several checks before their Variavel table is dropped and the header deleted.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Try
            If Val(mskcdTipo.Text) > 99 Then
                ' For a copy, the delete is refused while any TipoIntegracaoTipoEmprego row points
                ' at it through cdTipoIntegracaoCopia.
                If Not supCreateRecordset("Select * from TipoIntegracaoTipoEmprego" & " where cdTipoIntegracaoCopia =" & Val(mskcdTipo.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                    Exit Sub
                End If
                If Not glbSnapShot.EOF Then
                    supSMsgBox("Existe Tipo de Emprego Vinculado neste Tipo de Integração.", vbExclamation)
                    glbSnapShot.Close()
                    Exit Sub
                End If
                glbSnapShot.Close()

                If supFMsgBox("Confirma Exclusão da Cópia?", vbYesNo + vbQuestion, 0) = vbYes Then
                    ' Permission is checked after the user confirms. If ExclusaoCopia fails, the
                    ' whole delete is rolled back.
                    If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                        supBeginTrans()
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                        If Not ExclusaoCopia() Then
                            supRollback()
                            Exit Sub
                        End If
                        supCommitTrans()
                        supLimpaForm(Me.Form)
                    End If
                End If
                ' The copy branch always ends here, so the base-type checks below apply only to
                ' codes up to 99.
                Exit Sub
            End If

            '       <TipoIntegracao>
            If Val(mskcdTipo.Text) = 1 Then
                supSMsgBox("Este Tipo de Integração não Pode ser Excluido" & Chr(13) & " Parâmetros da Integração com o CPcetil.", vbExclamation)
                supVoltaCampo(txtdsTipo)
                Exit Sub
            End If
            '       </TipoIntegracao>

            If Trim(txtdsTipo.Text) = "" Then
                supVoltaCampo(txtdsTipo)
                Exit Sub
            End If

            ' BuscaDescricao returns a non-empty nrSequencia when a VariavelCampo row exists for
            ' the type, and such registered accounts block the delete.
            If BuscaDescricao("VariavelCampo", Val(mskcdTipo.Text), "cdVariavelTipo", "nrSequencia", "") <> "" Then
                supSMsgBox("Existe Conta Cadastrada com este Tipo.", vbExclamation)
                supVoltaCampo(txtdsTipo)
                Exit Sub
            End If

            If supConfirmaExclusao() Then
                ' Any exception inside the transaction rolls back and is rethrown to the outer
                ' handler, whose Finally restores the cursor.
                Try
                    supBeginTrans()

                    'Exclui Variavel Contábil
                    If Not supCreateRecordset("Drop Table Variavel" & Val(mskcdTipo.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                        SULibrary.modSUSQL.supRollback()
                        Exit Sub
                    End If
                    If glbPlataforma = 1 Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If

                    If Not supCreateRecordset("DELETE FROM TipoIntegracao " & " Where cdTipoIntegracao =" & Val(mskcdTipo.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                        SULibrary.modSUSQL.supRollback()
                        Exit Sub
                    End If

                    ' The log entry reads, for type 5, "EXC
                    ' TIPOCLASSIFICACAOCONTABIL-CdTipoClassificacao:5".
                    supLogAtualizacao(sbbButtonBar.Menu, "EXC TIPOCLASSIFICACAOCONTABIL" & "-CdTipoClassificacao:" & mskcdTipo.Text)
                    supCommitTrans()
                Catch exTrans As Exception
                    SULibrary.modSUSQL.supRollback()
                    Throw
                End Try
            Else
                supVoltaCampo(txtdsTipo)
            End If
            ' The form is also cleared when the user declines the confirmation.
            supLimpaForm(Me.Form)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Saves the form. It checks the required fields first, then runs three consistency checks
    ''' against existing data. One transaction then writes the header, the ParametrosIntegracaoGPCP
    ''' settings, any confirmed row deletions, the Variavel table if it is missing, and the
    ''' organograma's filial level. The cdFilial column is adjusted after the commit.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim parOpc As Short, parPosicaoLocal As Short, parWrk1 As Short
        Dim parSQL As String
        Try
            ' Code, description, size and organograma are mandatory. For type 1 with the second
            ' integration mode (via Rede), the path is required as well.
            If Not supCampoPreenchido(Me.mskcdTipo) Then Exit Sub
            If Not supCampoPreenchido(Me.txtdsTipo) Then Exit Sub
            If Not supCampoPreenchido(Me.msknrTamanho) Then Exit Sub
            If Not supCampoPreenchido(Me.mskcdOrganograma) Then Exit Sub
            If Val(Me.mskcdTipo.Text) = 1 Then
                If cboidIntegracao.ListIndex = 1 Then
                    If Not supCampoPreenchido(Me.txtdsCaminho) Then Exit Sub
                End If
            End If

            ' Verifica Verbas Sem Filiais
            If LocInTotalFilial And Me.chkinTotalFilial.VALUE = 0 Then
                parSQL = "Select cdFilial from Variavel" & Val(mskcdTipo.Text)
                parSQL = parSQL & " where cdFilial > 0"
                If Not supCreateRecordset(parSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Sub
                If Not glbSnapShot.EOF Then
                    supSMsgBox("Você desmarcou a opção Considera Filial e Existe Filial com Verbas Cadastradas.", vbExclamation)
                    glbSnapShot.Close()
                    Exit Sub
                End If
                glbSnapShot.Close()
            End If

            ' Verifica Local Contábil
            If Val(Me.mskcdOrganograma.Text) > 100 Then
                parSQL = "Select * from Nivel"
                parSQL = parSQL & " where cdOrganograma =" & Val(Me.mskcdOrganograma.Text)
                parSQL = parSQL & "   and cdOrganogramaQuebra > 0"
                parSQL = parSQL & " order by cdOrganogramaQuebra desc"
                If Not supCreateRecordset(parSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Sub
                glbParametro = "0"
                If Not glbSnapShot.EOF Then
                    glbParametro = glbSnapShot("cdNivelQuebra").value
                End If
                glbSnapShot.Close()
                If glbParametro = "0" Then
                    supSMsgBox("Organograma e Nível deve estar no Organograma Contábil.", vbExclamation)
                    Exit Sub
                End If
                ' The second query lists levels in cdNivel order, limited to the general ones
                ' (cdNivelQuebra 0) plus that break, and looks for the one described as "Local
                ' Contábil".
                parSQL = "Select * from Nivel"
                parSQL = parSQL & " where cdOrganograma =" & Val(Me.mskcdOrganograma.Text)
                If Val(glbParametro) > 0 Then
                    parSQL = parSQL & "   and (cdNivelQuebra = 0 or cdNivelQuebra = " & Val(glbParametro) & ")"
                End If
                parSQL = parSQL & " order by cdNivel "
                If Not supCreateRecordset(parSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Sub
                glbParametro = ""
                ' glbParametro holds the supTiraMascara result of the last level passed, so the
                ' position is its length plus one. If Local Contábil is the first level, the text
                ' is empty and the position is 1. If the level is not found, the position stays 0
                ' and the save is rejected.
                Do While Not glbSnapShot.EOF
                    If glbSnapShot("dsNivel").value = "Local Contábil" Then
                        parPosicaoLocal = Len6(glbParametro) + 1
                        Exit Do
                    Else
                        glbParametro = supTiraMascara(glbSnapShot("dsMascara").value, glbItemSelect)
                        glbSnapShot.MoveNext()
                    End If
                Loop

                glbSnapShot.Close()
                If parPosicaoLocal = 0 Then
                    supSMsgBox("Local Contábil deve estar no Organograma Contábil.", vbExclamation)
                    Exit Sub
                End If
            End If

            ' Verifica Alteração de Indicador Contábil deixando registros com sequência de verba
            ' contábil inexistente
            If Val(Me.mskcdIndicador.Text) <> LoccdIndicadorAnt And LoccdIndicadorAnt > 0 Then
                parSQL = "Select * from Variavel" & Val(mskcdTipo.Text)
                parSQL = parSQL & " where nrSequenciaIndicadorContabil > 0"
                If Not supCreateRecordset(parSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Sub
                glbParametro = glbSnapShot.RecordCount
                glbSnapShot.Close()
                If Val(glbParametro) > 0 Then
                    If supFMsgBox("Indicador Contábil Alterado, Confirma a Exclusão das Contas?", vbYesNo + vbQuestion, 0) = vbYes Then
                        parWrk1 = True
                    Else
                        Exit Sub
                    End If
                End If
            End If

            ' The cursor is restored in Finally, so the early exits below do not leave the
            ' hourglass showing.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Authorization is checked after the data checks and before any write.
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

            Try

                supBeginTrans()

                ' Making this type the default first clears inIntegracaoPadrao on every
                ' TipoIntegracao row, so after the header write only this row carries the flag.
                If chkIntegracaoPadrao.VALUE Then
                    parSQL = "UPDATE TipoIntegracao SET "
                    parSQL = parSQL & "inIntegracaoPadrao = 0"
                    If Not supCreateRecordset(parSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If
                End If

                ' Tipo de Integração
                ' ===================================

                If LocInIncluir Then
                    parSQL = "INSERT INTO TipoIntegracao ("
                    parSQL = parSQL & "CdTipoIntegracao, "
                    parSQL = parSQL & "inIntegracaoPadrao,"
                    parSQL = parSQL & "DsTipoIntegracao, "
                    parSQL = parSQL & "nrTamanhoClassificacao, "
                    parSQL = parSQL & "cdOrganogramaContabil,"
                    parSQL = parSQL & "NrNivelIntegracao,"
                    parSQL = parSQL & "inTotalFilial,"
                    parSQL = parSQL & "nrNivelCCusto,"
                    parSQL = parSQL & "cdVerbaCCusto,"
                    parSQL = parSQL & "cdIndicadorContabil,"
                    parSQL = parSQL & "inGeraRateio,"
                    parSQL = parSQL & "vlMaximoRateio"
                    parSQL = parSQL & ") VALUES ("
                    parSQL = parSQL & Val(mskcdTipo.Text) & ", "
                    parSQL = parSQL & CInt(chkIntegracaoPadrao.VALUE <> 0) & ","
                    parSQL = parSQL & "'" & Replace(txtdsTipo.Text, "'", "''") & "', "
                    parSQL = parSQL & Val(msknrTamanho.Text) & ", "
                    parSQL = parSQL & Val(mskcdOrganograma.Text) & ", "
                    parSQL = parSQL & Val(mskNrNivel.Text) & ","
                    parSQL = parSQL & CInt(chkinTotalFilial.VALUE <> 0) & ","
                    parSQL = parSQL & Val(msknrNivelCCusto.Text) & ","
                    parSQL = parSQL & Val(mskcdVerbaCCusto.Text) & ","
                    parSQL = parSQL & Val(mskcdIndicador.Text) & ","
                    parSQL = parSQL & CInt(chkConsideraRateio.VALUE <> 0) & ","
                    parSQL = parSQL & supConverteNumeroFormatoAmericano(mskValorRateio.Text)
                    parSQL = parSQL & ")"
                    ' parOpc records which statement was built (0 insert, -1 update) for the log
                    ' text.
                    parOpc = 0
                Else
                    parSQL = "UPDATE TipoIntegracao SET "
                    parSQL = parSQL & "dsTipoIntegracao = '" & Replace(txtdsTipo.Text, "'", "''") & "', "
                    parSQL = parSQL & "inIntegracaoPadrao = " & CInt(chkIntegracaoPadrao.VALUE <> 0) & ","
                    parSQL = parSQL & "nrTamanhoClassificacao = " & Val(msknrTamanho.Text) & ", "
                    parSQL = parSQL & "cdOrganogramaContabil = " & Val(mskcdOrganograma.Text) & ", "
                    parSQL = parSQL & "NrNivelIntegracao = " & Val(mskNrNivel.Text) & ","
                    parSQL = parSQL & "inTotalFilial = " & CInt(chkinTotalFilial.VALUE <> 0) & ","
                    parSQL = parSQL & "nrNivelCCusto = " & Val(msknrNivelCCusto.Text) & ","
                    parSQL = parSQL & "cdVerbaCCusto = " & Val(mskcdVerbaCCusto.Text) & ","
                    parSQL = parSQL & "cdIndicadorContabil = " & Val(mskcdIndicador.Text) & ","
                    parSQL = parSQL & "inGeraRateio = " & CInt(chkConsideraRateio.VALUE <> 0) & ","
                    parSQL = parSQL & "vlMaximoRateio =" & supConverteNumeroFormatoAmericano(mskValorRateio.Text)
                    parSQL = parSQL & " WHERE cdTipoIntegracao = " & Val(mskcdTipo.Text)
                    parOpc = -1
                End If
                If Not supCreateRecordset(parSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                ' Parâmetros Integração GPCP
                ' ===================================

                parSQL = "UPDATE ParametrosIntegracaoGPCP SET "
                If cboidIntegracao.ListIndex = 0 Then
                    parSQL = parSQL & "idIntegracao = " & 1
                ElseIf cboidIntegracao.ListIndex = 1 Then
                    parSQL = parSQL & "idIntegracao = " & 2
                Else
                    parSQL = parSQL & "idIntegracao = " & 3
                End If
                ' The path has its quotes doubled and is passed through TrataNulo with "S" before
                ' being written as a text literal.
                parSQL = parSQL & ",dsCaminho ='" & TrataNulo(Replace(txtdsCaminho.Text, "'", "''"), "S") & "'"
                If Not supCreateRecordset(parSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub
                ' Runs the deletion the user confirmed during the indicator check, inside the
                ' transaction.
                If parWrk1 Then
                    parSQL = "Delete * from Variavel" & Val(mskcdTipo.Text)
                    parSQL = parSQL & " where nrSequenciaIndicadorContabil > 0"
                    If Not supCreateRecordset(parSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub
                End If

                ' The log text starts with ALT or INC; for example, a new type 7 logs "INC
                ' TIPOCLASSIFICACAOCONTABIL-CdTipoClassificacao:7".
                supLogAtualizacao(sbbButtonBar.Menu, If(parOpc = -1, "ALT", "INC") & " TIPOCLASSIFICACAOCONTABIL" & "-CdTipoClassificacao:" & mskcdTipo.Text)

                ' A type without a VariavelN table gets one here, with its classification column
                ' sized from msknrTamanho.
                If Not ProcuraTabela("Variavel" & Val(mskcdTipo.Text)) Then
                    If Not TabelaVariavelCria("Variavel" & Val(mskcdTipo.Text)) Then
                        Exit Sub
                    End If
                End If

                ' Atualiza Nível Filial do Organograma
                parSQL = "Update Organograma set nrNivelFilial =" & Val(Me.msknrNivelFilial.Text)
                parSQL = parSQL & " where cdOrganograma =" & Val(mskcdOrganograma.Text)
                If Not supCreateRecordset(parSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

                supCommitTrans()

            Catch exTrans As Exception
                SULibrary.modSUSQL.supRollback()
                Throw
            End Try

            ' After the commit, cdFilial is added when the filial option is on (on SQL Server as
            ' NOT NULL DEFAULT 0) and dropped when it is off. The result of each ALTER only
            ' decides whether Access refreshes TableDefs, so a column that already exists or is
            ' already gone does not stop the save.
            If chkinTotalFilial.VALUE Then
                If glbPlataforma = 2 Then
                    parSQL = "ALTER TABLE Variavel" & Val(mskcdTipo.Text) & " ADD cdFilial SMALLINT NOT NULL DEFAULT 0"
                Else
                    parSQL = "ALTER TABLE Variavel" & Val(mskcdTipo.Text) & " ADD COLUMN cdFilial SMALLINT"
                End If
                If supCreateRecordset(parSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) = True Then
                    If glbPlataforma = 1 Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If
                End If
                ' Sets cdFilial to 0 wherever it is null, so rows without a filial share one
                ' value.
                parSQL = "Update Variavel" & Val(mskcdTipo.Text)
                parSQL = parSQL & " set cdFilial =0 "
                parSQL = parSQL & " where cdFilial is null "
                If supCreateRecordset(parSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) = True Then
                    If glbPlataforma = 1 Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If
                End If
            Else
                parSQL = "ALTER TABLE Variavel" & Val(mskcdTipo.Text) & " DROP COLUMN cdFilial"
                If supCreateRecordset(parSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) = True Then
                    If glbPlataforma = 1 Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If
                End If
            End If

            ' The form is cleared after a successful save, and the proposed next code is not
            ' filled in here.
            supLimpaForm(Me.Form)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Resets the form for a new entry. It turns the buttons off, hides the copies controls and
    ''' clears the fields, then sequencia proposes the next free base code before focus returns to
    ''' the code.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            lblCopias.Visible = False
            cmdCopias.Visible = False
            Call Limpa_Form()

            sequencia()

            supVoltaCampo(mskcdTipo)
            ' ListIndex -1 leaves the integration mode unselected until a type is loaded.
            cboidIntegracao.ListIndex = -1
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the lowest TipoIntegracao code, and proceeds only when this button is the active
    ''' control. Each field is filled from the cloned row, with flags stored as -1 shown checked
    ''' (1). The filial level comes from Organograma, the cost-centre label from VariavelCampo, and
    ''' the mode and path from ParametrosIntegracaoGPCP.
    ''' </summary>
    Public Sub cmdPrimeiroTipo_Click()
        Try
            If Not (Me.Form.ActiveControl6 Is Me.cmdPrimeiroTipo) Then Exit Sub

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' Cleared first, so an empty result leaves no indicator recorded as loaded.
            LoccdIndicadorAnt = 0
            If Not supCreateRecordset("SELECT TOP 1 * FROM TipoIntegracao ORDER BY cdTipoIntegracao", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            ' An empty table leaves the form as it is and returns focus to the code.
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                supVoltaCampo(mskcdTipo)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmdPrimeiroTipo.Enabled = True
                Exit Sub
            End If
            ' Clone keeps the row available after glbSnapShot is closed and reused by the lookups
            ' that follow.
            snpTipoIntegracao = glbSnapShot.Clone()
            glbSnapShot.Close()
            ' A row reached by navigation always exists, so a save updates it.
            LocInIncluir = 0

            Me.mskcdTipo.Text = snpTipoIntegracao("CdTipoIntegracao").value
            Me.txtdsTipo.Text = snpTipoIntegracao("dsTipoIntegracao").value
            ' -1 is the stored true value, and any other value shows the box unchecked.
            Me.chkIntegracaoPadrao.VALUE = If(snpTipoIntegracao("inIntegracaoPadrao").value = -1, 1, 0)
            Me.msknrTamanho.Text = snpTipoIntegracao("nrTamanhoClassificacao").value
            Me.mskcdOrganograma.Text = snpTipoIntegracao("cdOrganogramaContabil").value
            lbldsOrganograma.Caption = BuscaDescricao("Organograma", mskcdOrganograma.Text, "cdOrganograma", "dsOrganograma", "")
            LoccdOrganogramaAnt = snpTipoIntegracao("cdOrganogramaContabil").value
            Me.mskNrNivel.Text = snpTipoIntegracao("NrNivelIntegracao").value
            Me.lblDsNivel.Caption = ProcuraNivel(Val(Me.mskcdOrganograma.Text), Val(Me.mskNrNivel.Text))
            LoccdNivelQuebraAnt = snpTipoIntegracao("NrNivelIntegracao").value

            Me.chkinTotalFilial.VALUE = If(snpTipoIntegracao("inTotalFilial").value = -1, 1, 0)
            ' The filial level is read from the Organograma row, not from TipoIntegracao.
            Me.msknrNivelFilial.Text = BuscaDescricao("Organograma", mskcdOrganograma.Text, "cdOrganograma", "nrNivelFilial", "")
            Me.lbldsNivelFilial.Caption = ProcuraNivel(Val(Me.mskcdOrganograma.Text), Val(Me.msknrNivelFilial.Text))

            Me.msknrNivelCCusto.Text = snpTipoIntegracao("nrNivelCCusto").value
            ' Looks up the cost-centre level's screen label in VariavelCampo by type and field
            ' number. If no row is found, the label keeps its previous text.
            If Not supCreateRecordset("Select * from VariavelCampo where cdVariavelTipo = " & Val(Me.mskcdTipo.Text) & " and nrVariavelCampo = " & Val(Me.msknrNivelCCusto.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Sub
            If Not glbSnapShot.EOF Then
                Me.lbldsNivelCCusto.Caption = glbSnapShot("dsLabelTela").value
            End If
            glbSnapShot.Close()

            Me.mskcdVerbaCCusto.Text = snpTipoIntegracao("cdVerbaCCusto").value

            Me.lbldsVerbaCCusto.Caption = Procuraverba(Me.mskcdVerbaCCusto.Text, "A")
            Me.mskcdIndicador.Text = snpTipoIntegracao("cdIndicadorContabil").value

            Me.lbldsIndicador.Caption = BuscaDescricao("IndicadorFuncional", Val(mskcdIndicador.Text), "cdIndicador", "dsIndicador", "")
            LoccdIndicadorAnt = snpTipoIntegracao("cdIndicadorContabil").value

            ' The three entries map by position to idIntegracao 1, 2 and 3, and a missing
            ' parameters row selects the first.
            cboidIntegracao.Clear()
            cboidIntegracao.AddItem("Não Integra", -1) ' 1
            cboidIntegracao.AddItem("Integra via Rede", -1) '2
            cboidIntegracao.AddItem("Integra via Arquivo", -1) '3
            If Not supCreateRecordset("Select * from ParametrosIntegracaoGPCP", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Sub
            If glbSnapShot.EOF Then
                cboidIntegracao.ListIndex = 0
            ElseIf glbSnapShot("idIntegracao").value = 1 Then
                cboidIntegracao.ListIndex = 0
            ElseIf glbSnapShot("idIntegracao").value = 2 Then
                cboidIntegracao.ListIndex = 1
            ElseIf glbSnapShot("idIntegracao").value = 3 Then
                cboidIntegracao.ListIndex = 2
            End If

            ' The path is read from the same parameters row that set the combo.
            Me.txtdsCaminho.Text = glbSnapShot("dsCaminho").value


            snpTipoIntegracao.Close()

            ' Types 1 and 2 can never be deleted from here, and higher codes follow
            ' supPermiteExclusao.
            If Val(Me.mskcdTipo.Text) > 2 Then
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            Else
                Me.sbbButtonBar.Buttons("Exclui").Enabled = False
            End If

            Me.sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            Me.sbbButtonBar.Buttons("Limpa").Enabled = True
            ' The code is locked while a row is shown, and Limpa_Form unlocks it.
            Me.mskcdTipo.Enabled = False
            supVoltaCampo(txtdsTipo)

            ' VerificaCopias runs last and may set Exclui again for codes above 99.
            VerificaCopias()

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Works like cmdPrimeiroTipo_Click, but loads the smallest code greater than the one shown. At
    ''' the end of the table, focus returns to the code or to the description, whichever is enabled.
    ''' </summary>
    Public Sub cmdProximoTipo_Click()
        Try
            If Not (Me.Form.ActiveControl6 Is Me.cmdProximoTipo) Then Exit Sub
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            LoccdIndicadorAnt = 0

            ' Val of an empty code is 0, so with nothing shown this finds the first positive code.
            If Not supCreateRecordset("SELECT TOP 1 * FROM TipoIntegracao WHERE CdTipoIntegracao > " & Val(mskcdTipo.Text) & " ORDER BY CdTipoIntegracao ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmdProximoTipo.Enabled = True
                If mskcdTipo.Enabled Then
                    supVoltaCampo(mskcdTipo)
                Else
                    supVoltaCampo(txtdsTipo)
                End If
                Exit Sub
            End If
            ' The row is cloned because glbSnapShot is reused by the label lookups below.
            snpTipoIntegracao = glbSnapShot.Clone()
            glbSnapShot.Close()
            LocInIncluir = 0

            Me.mskcdTipo.Text = snpTipoIntegracao("CdTipoIntegracao").value
            Me.txtdsTipo.Text = snpTipoIntegracao("dsTipoIntegracao").value
            Me.chkIntegracaoPadrao.VALUE = If(snpTipoIntegracao("inIntegracaoPadrao").value = -1, 1, 0)
            Me.msknrTamanho.Text = snpTipoIntegracao("nrTamanhoClassificacao").value
            Me.mskcdOrganograma.Text = snpTipoIntegracao("cdOrganogramaContabil").value
            lbldsOrganograma.Caption = BuscaDescricao("Organograma", mskcdOrganograma.Text, "cdOrganograma", "dsOrganograma", "")
            LoccdOrganogramaAnt = snpTipoIntegracao("cdOrganogramaContabil").value
            Me.mskNrNivel.Text = snpTipoIntegracao("NrNivelIntegracao").value

            Me.lblDsNivel.Caption = ProcuraNivel(Me.mskcdOrganograma.Text, Me.mskNrNivel.Text)
            LoccdNivelQuebraAnt = snpTipoIntegracao("NrNivelIntegracao").value

            Me.chkinTotalFilial.VALUE = If(snpTipoIntegracao("inTotalFilial").value = -1, 1, 0)
            Me.msknrNivelFilial.Text = BuscaDescricao("Organograma", mskcdOrganograma.Text, "cdOrganograma", "nrNivelFilial", "")
            Me.lbldsNivelFilial.Caption = ProcuraNivel(Me.mskcdOrganograma.Text, Val(Me.msknrNivelFilial.Text))

            Me.msknrNivelCCusto.Text = Me.snpTipoIntegracao("nrNivelCCusto").value
            If Not supCreateRecordset("Select * from VariavelCampo where cdVariavelTipo = " & Val(Me.mskcdTipo.Text) & " and nrVariavelCampo = " & Val(Me.msknrNivelCCusto.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Sub
            If Not glbSnapShot.EOF Then
                Me.lbldsNivelCCusto.Caption = glbSnapShot("dsLabelTela").value
            End If
            glbSnapShot.Close()

            Me.mskcdVerbaCCusto.Text = Me.snpTipoIntegracao("cdVerbaCCusto").value
            Me.lbldsVerbaCCusto.Caption = Procuraverba(Me.mskcdVerbaCCusto.Text, "A")
            Me.mskcdIndicador.Text = Me.snpTipoIntegracao("cdIndicadorContabil").value
            Me.lbldsIndicador.Caption = BuscaDescricao("IndicadorFuncional", Val(mskcdIndicador.Text), "cdIndicador", "dsIndicador", "")
            LoccdIndicadorAnt = snpTipoIntegracao("cdIndicadorContabil").value

            cboidIntegracao.Clear()
            cboidIntegracao.AddItem("Não Integra", -1) ' 1
            cboidIntegracao.AddItem("Integra via Rede", -1) '2
            cboidIntegracao.AddItem("Integra via Arquivo", -1) '3
            If Not supCreateRecordset("Select * from ParametrosIntegracaoGPCP", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Sub
            If glbSnapShot.EOF Then
                cboidIntegracao.ListIndex = 0
            ElseIf glbSnapShot("idIntegracao").value = 1 Then
                cboidIntegracao.ListIndex = 0
            ElseIf glbSnapShot("idIntegracao").value = 2 Then
                cboidIntegracao.ListIndex = 1
            ElseIf glbSnapShot("idIntegracao").value = 3 Then
                cboidIntegracao.ListIndex = 2
            End If

            Me.txtdsCaminho.Text = glbSnapShot("dsCaminho").value

            snpTipoIntegracao.Close()

            If Val(Me.mskcdTipo.Text) > 2 Then
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            Else
                Me.sbbButtonBar.Buttons("Exclui").Enabled = False
            End If

            Me.sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            Me.sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcdTipo.Enabled = False
            supVoltaCampo(txtdsTipo)

            ' VariavelCopias runs last and may set Exclui again for codes above 99.
            VerificaCopias()

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of cmdProximoTipo_Click: it loads the largest code below the one shown, using a
    ''' descending order.
    ''' </summary>
    Public Sub cmdTipoAnterior_Click()
        Try
            If Not (Me.Form.ActiveControl6 Is Me.cmdTipoAnterior) Then Exit Sub
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            LoccdIndicadorAnt = 0

            ' With an empty code (Val 0), only codes below 0 would match.
            If Not supCreateRecordset("SELECT TOP 1 * FROM TipoIntegracao WHERE CdTipoIntegracao < " & Val(mskcdTipo.Text) & " ORDER BY CdTipoIntegracao DESC", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmdTipoAnterior.Enabled = True
                If mskcdTipo.Enabled Then
                    supVoltaCampo(mskcdTipo)
                Else
                    supVoltaCampo(txtdsTipo)
                End If
                Exit Sub
            End If
            ' The clone survives the close of glbSnapShot so the remaining fields can be filled
            ' from it.
            snpTipoIntegracao = glbSnapShot.Clone()
            glbSnapShot.Close()
            LocInIncluir = 0

            Me.mskcdTipo.Text = snpTipoIntegracao("CdTipoIntegracao").value
            Me.txtdsTipo.Text = snpTipoIntegracao("dsTipoIntegracao").value
            Me.chkIntegracaoPadrao.VALUE = If(snpTipoIntegracao("inIntegracaoPadrao").value = -1, 1, 0)
            Me.msknrTamanho.Text = snpTipoIntegracao("nrTamanhoClassificacao").value
            Me.mskcdOrganograma.Text = snpTipoIntegracao("cdOrganogramaContabil").value
            lbldsOrganograma.Caption = BuscaDescricao("Organograma", mskcdOrganograma.Text, "cdOrganograma", "dsOrganograma", "")
            LoccdOrganogramaAnt = snpTipoIntegracao("cdOrganogramaContabil").value
            Me.mskNrNivel.Text = snpTipoIntegracao("NrNivelIntegracao").value
            Me.lblDsNivel.Caption = ProcuraNivel(Val(Me.mskcdOrganograma.Text), Val(Me.mskNrNivel.Text))
            LoccdNivelQuebraAnt = snpTipoIntegracao("NrNivelIntegracao").value

            Me.chkinTotalFilial.VALUE = If(snpTipoIntegracao("inTotalFilial").value = -1, 1, 0)
            Me.msknrNivelFilial.Text = BuscaDescricao("Organograma", mskcdOrganograma.Text, "cdOrganograma", "nrNivelFilial", "")
            Me.lbldsNivelFilial.Caption = ProcuraNivel(Val(Me.mskcdOrganograma.Text), Val(Me.msknrNivelFilial.Text))

            Me.msknrNivelCCusto.Text = snpTipoIntegracao("nrNivelCCusto").value
            If Not supCreateRecordset("Select * from VariavelCampo where cdVariavelTipo = " & Val(Me.mskcdTipo.Text) & " and nrVariavelCampo = " & Val(Me.msknrNivelCCusto.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Sub
            If Not glbSnapShot.EOF Then
                Me.lbldsNivelCCusto.Caption = glbSnapShot("dsLabelTela").value
            End If
            glbSnapShot.Close()

            Me.mskcdVerbaCCusto.Text = snpTipoIntegracao("cdVerbaCCusto").value
            Me.lbldsVerbaCCusto.Caption = Procuraverba(Me.mskcdVerbaCCusto.Text, "A")
            Me.mskcdIndicador.Text = snpTipoIntegracao("cdIndicadorContabil").value
            Me.lbldsIndicador.Caption = BuscaDescricao("IndicadorFuncional", Val(Me.mskcdIndicador.Text), "cdIndicador", "dsIndicador", "")
            LoccdIndicadorAnt = snpTipoIntegracao("cdIndicadorContabil").value

            cboidIntegracao.Clear()
            cboidIntegracao.AddItem("Não Integra", -1) ' 1
            cboidIntegracao.AddItem("Integra via Rede", -1) '2
            cboidIntegracao.AddItem("Integra via Arquivo", -1) '3
            If Not supCreateRecordset("Select * from ParametrosIntegracaoGPCP", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Sub
            If glbSnapShot.EOF Then
                cboidIntegracao.ListIndex = 0
            ElseIf glbSnapShot("idIntegracao").value = 1 Then
                cboidIntegracao.ListIndex = 0
            ElseIf glbSnapShot("idIntegracao").value = 2 Then
                cboidIntegracao.ListIndex = 1
            ElseIf glbSnapShot("idIntegracao").value = 3 Then
                cboidIntegracao.ListIndex = 2
            End If

            Me.txtdsCaminho.Text = glbSnapShot("dsCaminho").value

            snpTipoIntegracao.Close()

            If Val(Me.mskcdTipo.Text) > 2 Then
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            Else
                Me.sbbButtonBar.Buttons("Exclui").Enabled = False
            End If

            Me.sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            Me.sbbButtonBar.Buttons("Limpa").Enabled = True
            Me.mskcdTipo.Enabled = False
            supVoltaCampo(txtdsTipo)

            VerificaCopias()

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of cmdPrimeiroTipo_Click: it loads the highest code by descending order.
    ''' </summary>
    Public Sub cmdUltimoTipo_Click()
        Try
            If Not (Me.Form.ActiveControl6 Is Me.cmdUltimoTipo) Then Exit Sub
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            LoccdIndicadorAnt = 0
            If Not supCreateRecordset("SELECT TOP 1 * FROM TipoIntegracao ORDER BY CdTipoIntegracao DESC", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                supVoltaCampo(mskcdTipo)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmdUltimoTipo.Enabled = True
                Exit Sub
            End If
            ' The clone survives the close of glbSnapShot so the remaining fields can be filled
            ' from it.
            snpTipoIntegracao = glbSnapShot.Clone()
            glbSnapShot.Close()
            LocInIncluir = 0

            Me.mskcdTipo.Text = snpTipoIntegracao("CdTipoIntegracao").value
            Me.txtdsTipo.Text = snpTipoIntegracao("dsTipoIntegracao").value
            Me.chkIntegracaoPadrao.VALUE = If(snpTipoIntegracao("inIntegracaoPadrao").value = -1, 1, 0)
            Me.msknrTamanho.Text = snpTipoIntegracao("nrTamanhoClassificacao").value
            Me.mskcdOrganograma.Text = snpTipoIntegracao("cdOrganogramaContabil").value
            lbldsOrganograma.Caption = BuscaDescricao("Organograma", mskcdOrganograma.Text, "cdOrganograma", "dsOrganograma", "")
            LoccdOrganogramaAnt = snpTipoIntegracao("cdOrganogramaContabil").value
            Me.mskNrNivel.Text = snpTipoIntegracao("NrNivelIntegracao").value
            Me.lblDsNivel.Caption = ProcuraNivel(Me.mskcdOrganograma.Text, Me.mskNrNivel.Text)
            LoccdNivelQuebraAnt = snpTipoIntegracao("NrNivelIntegracao").value

            Me.chkinTotalFilial.VALUE = snpTipoIntegracao("inTotalFilial").value
            Me.msknrNivelFilial.Text = BuscaDescricao("Organograma", mskcdOrganograma.Text, "cdOrganograma", "nrNivelFilial", "")
            Me.lbldsNivelFilial.Caption = ProcuraNivel(Me.mskcdOrganograma.Text, Val(Me.msknrNivelFilial.Text))

            Me.msknrNivelCCusto.Text = snpTipoIntegracao("nrNivelCCusto").value
            If Not supCreateRecordset("Select * from VariavelCampo where cdVariavelTipo = " & Val(Me.mskcdTipo.Text) & " and nrVariavelCampo = " & Val(Me.msknrNivelCCusto.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Sub
            If Not glbSnapShot.EOF Then
                Me.lbldsNivelCCusto.Caption = glbSnapShot("dsLabelTela").value
            End If
            glbSnapShot.Close()

            Me.mskcdVerbaCCusto.Text = snpTipoIntegracao("cdVerbaCCusto").value
            Me.lbldsVerbaCCusto.Caption = Procuraverba(Me.mskcdVerbaCCusto.Text, "A")
            Me.mskcdIndicador.Text = snpTipoIntegracao("cdIndicadorContabil").value
            Me.lbldsIndicador.Caption = BuscaDescricao("IndicadorFuncional", Val(mskcdIndicador.Text), "cdIndicador", "dsIndicador", "")
            LoccdIndicadorAnt = snpTipoIntegracao("cdIndicadorContabil").value

            cboidIntegracao.Clear()
            cboidIntegracao.AddItem("Não Integra", -1) ' 1
            cboidIntegracao.AddItem("Integra via Rede", -1) '2
            cboidIntegracao.AddItem("Integra via Arquivo", -1) '3

            If Not supCreateRecordset("Select * from ParametrosIntegracaoGPCP", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Sub
            If glbSnapShot.EOF Then
                cboidIntegracao.ListIndex = 0
            ElseIf glbSnapShot("idIntegracao").value = 1 Then
                cboidIntegracao.ListIndex = 0
            ElseIf glbSnapShot("idIntegracao").value = 2 Then
                cboidIntegracao.ListIndex = 1
            ElseIf glbSnapShot("idIntegracao").value = 3 Then
                cboidIntegracao.ListIndex = 2
            End If

            Me.txtdsCaminho.Text = glbSnapShot("dsCaminho").value
            snpTipoIntegracao.Close()

            If Val(Me.mskcdTipo.Text) > 2 Then
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            Else
                Me.sbbButtonBar.Buttons("Exclui").Enabled = False
            End If

            Me.sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            Me.sbbButtonBar.Buttons("Limpa").Enabled = True
            Me.mskcdTipo.Enabled = False
            supVoltaCampo(txtdsTipo)

            VerificaCopias()

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Removes a copy inside the caller's transaction: its header row, its rows in the two
    ''' classification tables and the two Variavel field tables, and then its VariavelN table. It
    ''' returns True unless a statement fails, in which case it stops at that step and returns False
    ''' so sbbButtonBar_Exclui rolls back.
    ''' </summary>
    Private Function ExclusaoCopia()

        Dim parSQL As String

        ' True by default, so reaching the end means every statement succeeded.
        ExclusaoCopia = True

        parSQL = "Delete * from TipoIntegracao where cdTipoIntegracao =" & Val(mskcdTipo.Text)
        If Not supCreateRecordset(parSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            ExclusaoCopia = False
            Exit Function
        End If

        parSQL = "Delete * from TipoClassificacaoContabil where cdTipoIntegracao =" & Val(mskcdTipo.Text)
        If Not supCreateRecordset(parSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            ExclusaoCopia = False
            Exit Function
        End If

        parSQL = "Delete * from TipoClassificacaoContabilCampo where cdTipoIntegracao =" & Val(mskcdTipo.Text)
        If Not supCreateRecordset(parSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            ExclusaoCopia = False
            Exit Function
        End If

        parSQL = "Delete * from VariavelCampo where cdVariavelTipo = " & Val(mskcdTipo.Text)
        If Not supCreateRecordset(parSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            ExclusaoCopia = False
            Exit Function
        End If

        parSQL = "Delete * from VariavelTabelaCampo where cdVariavelTipo = " & Val(mskcdTipo.Text)
        If Not supCreateRecordset(parSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            ExclusaoCopia = False
            Exit Function
        End If

        ' The per-copy table is dropped last, after its rows in the shared tables are gone.
        parSQL = "Drop Table Variavel" & Val(mskcdTipo.Text)
        If Not supCreateRecordset(parSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            ExclusaoCopia = False
            Exit Function
        End If
    End Function

    ''' <summary>
    ''' Applies the standard properties, clears the form, hides the Cópia button, proposes the next
    ''' base code and disables the path field until a type is loaded.
    ''' </summary>
    Public Sub Form_Load()
        Try
            ajustaPropriedadesPadrao(Me.Form)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            Call Limpa_Form()
            Me.sbbButtonBar.Buttons("Cópia").Visible = False

            sequencia()
            Me.txtdsCaminho.Enabled = False
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checks for a default integration type before closing. It reads rows flagged -1 in
    ''' inIntegracaoPadrao, and if the loop finds none with a true flag it warns and sets Cancel so
    ''' the form stays open. The recordset is closed in Finally.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)
        Dim parExisteIntegracao As Short
        Dim rstIntegracaoPadrao As DAORecordset
        Try
            If Not supCreateRecordset("SELECT * FROM TipoIntegracao WHERE inIntegracaoPadrao = -1 ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, rstIntegracaoPadrao) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            ' With no flagged rows the handler returns here and Cancel is left unchanged.
            If rstIntegracaoPadrao.RecordCount = 0 Then
                Exit Sub
            End If
            Do While Not rstIntegracaoPadrao.EOF
                If rstIntegracaoPadrao("inIntegracaoPadrao").value Then
                    parExisteIntegracao = True
                    Exit Do
                Else
                    rstIntegracaoPadrao.MoveNext()
                End If
            Loop

            If Not parExisteIntegracao Then
                supSMsgBox("Selecione uma Integração Padrão.", vbExclamation)
                Cancel = True
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        Finally
            If Not rstIntegracaoPadrao Is Nothing Then rstIntegracaoPadrao.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Loads the type typed in mskcdTipo. It starts in insert mode and switches to update only when
    ''' the row exists, then fills the fields, the labels and the Loc values that Grava compares
    ''' against. The integration mode and path are read in both cases. Base codes enable Cópia, and
    ''' copies disable it.
    ''' </summary>
    Private Sub Leitura()
        Dim rstAuxiliar As DAORecordset

        LoccdIndicadorAnt = 0

        If Not supCreateRecordset("SELECT TOP 1 * FROM TipoIntegracao WHERE cdTipoIntegracao = " & Val(mskcdTipo.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpTipoIntegracao) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        ' Stays True when the code is new, so Grava will INSERT.
        LocInIncluir = True

        sbbButtonBar.Buttons("Grava").Enabled = False
        sbbButtonBar.Buttons("Exclui").Enabled = False
        mskcdTipo.Enabled = False

        If Not snpTipoIntegracao.EOF Then
            LocInIncluir = 0
            txtdsTipo.Text = snpTipoIntegracao("dsTipoIntegracao").value
            chkIntegracaoPadrao.VALUE = If(snpTipoIntegracao("inIntegracaoPadrao").value = -1, 1, 0)
            msknrTamanho.Text = snpTipoIntegracao("nrTamanhoClassificacao").value
            ' The classification size is locked for an existing type, because its Variavel table
            ' was created with that column length.
            msknrTamanho.Enabled = False
            mskcdOrganograma.Text = snpTipoIntegracao("cdOrganogramaContabil").value
            LoccdOrganogramaAnt = snpTipoIntegracao("cdOrganogramaContabil").value
            mskNrNivel.Text = snpTipoIntegracao("NrNivelIntegracao").value
            LoccdNivelQuebraAnt = snpTipoIntegracao("NrNivelIntegracao").value
            lblDsNivel.Caption = ProcuraNivel(Val(mskcdOrganograma.Text), Val(mskNrNivel.Text))
            ' A level with no description is shown as Geral, which is also what mskNrNivel_Leave
            ' shows for level 0.
            If lblDsNivel.Caption = "" Then lblDsNivel.Caption = "Geral"
            lbldsOrganograma.Caption = BuscaDescricao("Organograma", mskcdOrganograma.Text, "cdOrganograma", "dsOrganograma", "")
            chkinTotalFilial.VALUE = If(snpTipoIntegracao("inTotalFilial").value = -1, 1, 0)
            ' Kept as stored (-1 or 0) for Grava's filial check.
            LocInTotalFilial = snpTipoIntegracao("inTotalFilial").value
            If Val(Me.mskcdTipo.Text) > 2 Then
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            End If
            msknrNivelFilial.Text = BuscaDescricao("Organograma", mskcdOrganograma.Text, "cdOrganograma", "nrNivelFilial", "")
            lbldsNivelFilial.Caption = ProcuraNivel(Val(mskcdOrganograma.Text), Val(msknrNivelFilial.Text))
            msknrNivelCCusto.Text = snpTipoIntegracao("nrNivelCCusto").value

            ' A separate recordset is used here because snpTipoIntegracao is still open and needed
            ' for the remaining fields.
            If Not supCreateRecordset("Select * from VariavelCampo where cdVariavelTipo = " & Val(Me.mskcdTipo.Text) & " and nrVariavelCampo = " & Val(Me.msknrNivelCCusto.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, rstAuxiliar) Then
                rstAuxiliar.Close()
                Exit Sub
            End If
            If Not rstAuxiliar.EOF Then
                lbldsNivelCCusto.Caption = rstAuxiliar("dsLabelTela").value
            End If
            rstAuxiliar.Close()

            mskcdVerbaCCusto.Text = snpTipoIntegracao("cdVerbaCCusto").value
            lbldsVerbaCCusto.Caption = Procuraverba(Me.mskcdVerbaCCusto.Text, "A")
            mskcdIndicador.Text = snpTipoIntegracao("cdIndicadorContabil").value
            lbldsIndicador.Caption = BuscaDescricao("IndicadorFuncional", Val(mskcdIndicador.Text), "cdIndicador", "dsIndicador", "")
            LoccdIndicadorAnt = snpTipoIntegracao("cdIndicadorContabil").value
            chkConsideraRateio.VALUE = If(snpTipoIntegracao("inGeraRateio").value = -1, 1, 0)
            ' The rateio value is editable only when rateio is enabled.
            mskValorRateio.Enabled = chkConsideraRateio.VALUE
            mskValorRateio.Text = snpTipoIntegracao("vlMaximoRateio").value
        End If
        cboidIntegracao.Clear()
        cboidIntegracao.AddItem("Não Integra", -1) ' 1
        cboidIntegracao.AddItem("Integra via Rede", -1) '2
        cboidIntegracao.AddItem("Integra via Arquivo", -1) '3

        If Not supCreateRecordset("Select * from ParametrosIntegracaoGPCP", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, rstAuxiliar) Then
            rstAuxiliar.Close()
            Exit Sub
        End If
        If rstAuxiliar.EOF Then
            cboidIntegracao.ListIndex = 0
        ElseIf rstAuxiliar("idIntegracao").value = 1 Then
            cboidIntegracao.ListIndex = 0
        ElseIf rstAuxiliar("idIntegracao").value = 2 Then
            cboidIntegracao.ListIndex = 1
        ElseIf rstAuxiliar("idIntegracao").value = 3 Then
            cboidIntegracao.ListIndex = 2
        End If

        ' The path is filled only when a parameters row exists, so a new install keeps the field
        ' as it was.
        If Not rstAuxiliar.EOF Then
            txtdsCaminho.Text = rstAuxiliar("dsCaminho").value
        End If

        rstAuxiliar.Close()

        ' Base codes (below 100) set Grava from supPermiteExclusao and enable Cópia. Copies leave
        ' Grava off and disable Cópia, so a copy is never copied again.
        If Val(mskcdTipo.Text) < 100 Then
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteExclusao(Me.Form, False, False)
            sbbButtonBar.Buttons("Cópia").Enabled = True
        Else
            sbbButtonBar.Buttons("Cópia").Enabled = False
        End If

        ' The header recordset is closed only after every field has been read from it.
        snpTipoIntegracao.Close()

        VerificaCopias()

    End Sub

    ''' <summary>
    ''' Blanks every field and label, re-enables the code, size, organograma and level fields, and
    ''' turns Grava and Exclui off. It zeroes the stored Loc values except LocInIncluir and
    ''' LoccdIndicadorAnt, which each load sets itself.
    ''' </summary>
    Private Sub Limpa_Form()
        Try
            mskcdTipo.Text = ""
            chkIntegracaoPadrao.VALUE = 0
            txtdsTipo.Text = ""
            msknrTamanho.Text = ""
            msknrTamanho.Enabled = True
            mskcdOrganograma.Text = ""
            mskcdOrganograma.Enabled = True
            lbldsOrganograma.Caption = ""
            mskNrNivel.Text = ""
            mskNrNivel.Enabled = True
            msknrNivelFilial.Text = ""
            lbldsNivelFilial.Caption = ""
            chkinTotalFilial.VALUE = 0
            lblDsNivel.Caption = ""
            LocInTotalFilial = 0
            msknrNivelCCusto.Text = ""
            lbldsNivelCCusto.Caption = ""
            mskcdVerbaCCusto.Text = ""
            lbldsVerbaCCusto.Caption = ""
            mskcdIndicador.Text = ""
            lbldsIndicador.Caption = ""
            mskValorRateio.Text = ""
            chkConsideraRateio.VALUE = 0
            ' Matches the unchecked rateio box, so the limit cannot be typed until rateio is
            ' turned on.
            mskValorRateio.Enabled = False

            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            mskcdTipo.Enabled = True
            LoccdOrganogramaAnt = 0
            LoccdNivelQuebraAnt = 0
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the label and treats 0 or blank as no indicator. Any other code must exist in
    ''' IndicadorFuncional, and an unknown code is wiped and focus returned.
    ''' </summary>
    Public Sub mskcdIndicador_Leave()
        Try
            If Not supValidaCampo(mskcdIndicador) Then Exit Sub
            lbldsIndicador.Caption = ""
            If Val(mskcdIndicador.Text) = 0 Then Exit Sub
            lbldsIndicador.Caption = BuscaDescricao("IndicadorFuncional", Val(mskcdIndicador.Text), "cdIndicador", "dsIndicador", "")
            If lbldsIndicador.Caption = "" Then
                supSMsgBox("Indicador não inexistente.", vbExclamation)
                mskcdIndicador.Text = ""
                supVoltaCampo(mskcdIndicador)
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Requires a filled organograma and fills its description through LeituraOrganograma. An empty
    ''' description means the code does not exist, so focus goes back.
    ''' </summary>
    Public Sub mskcdOrganograma_Leave()
        Try
            If Not supValidaCampo(mskcdOrganograma) Then Exit Sub
            If Not supCampoPreenchido(mskcdOrganograma) Then Exit Sub
            lbldsOrganograma.Caption = LeituraOrganograma(Me.mskcdOrganograma.Text)
            If lbldsOrganograma.Caption = "" Then
                supSMsgBox("Organograma Inexistente.", vbExclamation)
                supVoltaCampo(mskcdOrganograma)
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Does nothing when focus is moving to one of the four navigation buttons, so they load their
    ''' own row without Leitura first reading the typed code. Otherwise a blank code is refused and
    ''' a filled one is read by Leitura.
    ''' </summary>
    Public Sub mskCdtipo_Leave()
        Try
            If Me.Form.ActiveControl6 Is Me.cmdProximoTipo Then
                Exit Sub
            End If

            If Me.Form.ActiveControl6 Is Me.cmdTipoAnterior Then
                Exit Sub
            End If

            If Me.Form.ActiveControl6 Is Me.cmdPrimeiroTipo Then
                Exit Sub
            End If

            If Me.Form.ActiveControl6 Is Me.cmdUltimoTipo Then
                Exit Sub
            End If

            If Not supValidaCampo(mskcdTipo) Then Exit Sub

            If Me.mskcdTipo.Text = "" Then
                supSMsgBox("Informe o Código do Tipo de Integração.", vbExclamation)
                supVoltaCampo(mskcdTipo)
                Exit Sub
            Else
                Call Leitura()
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Accepts 0 or blank as no verba. Any other code must exist both in Verba and in the type's
    ''' VariavelN table, and its dsAbreviada becomes the label. The recordset is closed in Finally
    ''' on every path.
    ''' </summary>
    Public Sub mskcdVerbaCCusto_Leave()
        Dim rstVerba As DAORecordset
        Try
            Dim parSQL As String
            If Not supValidaCampo(mskcdVerbaCCusto) Then Exit Sub
            lbldsVerbaCCusto.Caption = ""
            If Val(mskcdVerbaCCusto.Text) = 0 Then Exit Sub
            If Not ProcuraTabela("Variavel" & Val(mskcdTipo.Text)) Then
                supSMsgBox("A Verba só pode ser Informada depois de Criar a estrutura e Informar as Verbas.", vbExclamation)
                supVoltaCampo(mskcdVerbaCCusto)
                Exit Sub
            End If
            ' For type 4 and verba 12, this joins Verba with Variavel4 where both cdVerba columns
            ' equal 12.
            parSQL = "Select Verba.cdVerba,dsAbreviada from Verba,Variavel" & Val(mskcdTipo.Text)
            parSQL = parSQL & " where Verba.cdVerba =" & Val(mskcdVerbaCCusto.Text)
            parSQL = parSQL & "   and Variavel" & Val(mskcdTipo.Text) & ".cdVerba =" & Val(mskcdVerbaCCusto.Text)
            If Not supCreateRecordset(parSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, rstVerba) Then
                Exit Sub
            End If
            If rstVerba.EOF Then
                supSMsgBox("Verba não Cadastrada para Conta Contábil.", vbExclamation)
                supVoltaCampo(mskcdVerbaCCusto)
                Exit Sub
            End If
            Me.lbldsVerbaCCusto.Caption = rstVerba("dsAbreviada").value
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        Finally
            If Not rstVerba Is Nothing Then
                rstVerba.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Level 0, which also covers a blank field because Val returns 0, is shown as Geral. Any other
    ''' level must resolve to a description for the chosen organograma, or it is wiped and focus
    ''' returned.
    ''' </summary>
    Public Sub mskNrNivel_Leave()
        Try
            If Not supValidaCampo(mskNrNivel) Then Exit Sub

            If Val(mskNrNivel.Text) = 0 Then
                lblDsNivel.Caption = "Geral"
                Exit Sub
            End If

            If mskNrNivel.Text = "" Then
                supSMsgBox("Nível deverá ser Informado.", vbExclamation)
                supVoltaCampo(mskNrNivel)
            Else
                lblDsNivel.Caption = ProcuraNivel(mskcdOrganograma.Text, Val(mskNrNivel.Text))
                If lblDsNivel.Caption = "" Then
                    supSMsgBox("Nível inexistente.", vbExclamation)
                    mskNrNivel.Text = ""
                    supVoltaCampo(mskNrNivel)
                End If
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the cost-centre level against the VariavelCampo rows of the current type and uses
    ''' dsLabelTela as the label. A value of 0 or blank clears the label and is accepted.
    ''' </summary>
    Public Sub msknrNivelCCusto_Leave()
        Dim rstCampo As DAORecordset
        Try
            If Not supValidaCampo(msknrNivelCCusto) Then Exit Sub
            lbldsNivelCCusto.Caption = ""
            If Val(msknrNivelCCusto.Text) = 0 Then Exit Sub
            If Not supCreateRecordset("Select * from VariavelCampo where cdVariavelTipo = " & Val(Me.mskcdTipo.Text) & " and nrVariavelCampo = " & Val(Me.msknrNivelCCusto.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, rstCampo) Then
                rstCampo.Close()
                Exit Sub
            End If

            If Not rstCampo.EOF Then
                lbldsNivelCCusto.Caption = rstCampo("dsLabelTela").value
            End If
            rstCampo.Close()

            If lbldsNivelCCusto.Caption = "" Then
                supSMsgBox("Nível do Centro de Custo não Cadastrado.", vbExclamation)
                supVoltaCampo(msknrNivelCCusto)
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Accepts 0 or blank. Any other value must name an existing level of the chosen organograma,
    ''' and its description goes to the filial label.
    ''' </summary>
    Public Sub msknrNivelFilial_Leave()
        Try
            If Not supValidaCampo(msknrNivelFilial) Then Exit Sub
            If Val(msknrNivelFilial.Text) = 0 Then Exit Sub
            If msknrNivelFilial.Text = "" Then
                supSMsgBox("Nível deverá ser Informado.", vbExclamation)
                supVoltaCampo(msknrNivelFilial)
            Else
                lbldsNivelFilial.Caption = ProcuraNivel(Val(Me.mskcdOrganograma.Text), Val(Me.msknrNivelFilial.Text))
                If lbldsNivelFilial.Caption = "" Then
                    supSMsgBox("Nível inexistente.", vbExclamation)
                    msknrNivelFilial.Text = ""
                    supVoltaCampo(msknrNivelFilial)
                End If
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Variant of the filial-level check that writes its result to lblDsNivel and shows Geral for
    ''' level 0.
    ''' </summary>
    Private Sub msknrNivelFilialFilial_Leave()
        Try
            If Not supValidaCampo(msknrNivelFilial) Then Exit Sub
            If Val(msknrNivelFilial.Text) = 0 Then
                lblDsNivel.Caption = "Geral"
                Exit Sub
            End If
            If msknrNivelFilial.Text = "" Then
                supSMsgBox("Nível deverá ser Informado.", vbExclamation)
                supVoltaCampo(msknrNivelFilial)
            Else
                lblDsNivel.Caption = ProcuraNivel(Me.mskcdOrganograma.Text, Val(Me.msknrNivelFilial.Text))
                If lblDsNivel.Caption = "" Then
                    supSMsgBox("Nível inexistente.", vbExclamation)
                    msknrNivelFilial.Text = ""
                    supVoltaCampo(msknrNivelFilial)
                End If
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Reports whether a table exists, returning True (-1) or 0. Errors are ignored: on Access the
    ''' TableDefs lookup raises for an unknown name, so Err.Number 0 means the table was found. On
    ''' SQL Server and Oracle the name is searched in the column catalogs, and any returned row
    ''' means the table exists.
    ''' </summary>
    Private Function ProcuraTabela(ByVal PnmTabela As String) As Short
        Dim parSQL As String
        Dim rstTabela As DAORecordset
        Dim parNomeTabela As String

        ProcuraTabela = 0
        On Error Resume Next

        Select Case glbPlataforma
            Case 1 'access
                parNomeTabela = glbDataBaseEmpresa.TableDefs(PnmTabela).Name
                If Err.Number = 0 Then ProcuraTabela = True
            Case 2 'sql
                parSQL = "SELECT syscolumns.name as name "
                parSQL = parSQL & " FROM syscolumns, sysobjects"
                ' The name is wrapped in double quotes, with supDuplicaAspas doubling any quotes
                ' inside it.
                parSQL = parSQL & " WHERE sysobjects.name = """ & supDuplicaAspas(PnmTabela) & """"

                If Not supCreateRecordset(parSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, rstTabela) Then
                    rstTabela.Close()
                    Exit Function
                End If
                If rstTabela.EOF = False Then
                    ProcuraTabela = True
                End If
                rstTabela.Close()

            Case 3 'oracle
                ' Oracle stores unquoted table names in upper case, so both sides of the
                ' comparison are upper-cased.
                parSQL = "select column_name from user_tab_columns where upper(Table_Name) = """ & _
                supDuplicaAspas(UCase(PnmTabela)) & """"
                If Not supCreateRecordset(parSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, rstTabela) Then
                    rstTabela.Close()
                    Exit Function
                End If
                If rstTabela.EOF = False Then
                    ProcuraTabela = True
                End If
                rstTabela.Close()

        End Select
    End Function

    ''' <summary>
    ''' Proposes the next base code as the highest existing code below 100 plus one; for example, 7
    ''' gives 8. Copies (100 and up) are ignored, and an empty table gives 1.
    ''' </summary>
    Private Sub sequencia()

        Dim rstTipoIntegracao As DAORecordset

        If Not supCreateRecordset("SELECT TOP 1 cdTipoIntegracao " & _
        " FROM TipoIntegracao where cdTipoIntegracao < 100 " & _
        " ORDER BY cdTipoIntegracao DESC ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, rstTipoIntegracao) Then
            rstTipoIntegracao.Close()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Not rstTipoIntegracao.EOF Then
            Me.mskcdTipo.Text = rstTipoIntegracao("CdTipoIntegracao").value + 1
        Else
            Me.mskcdTipo.Text = "1"
        End If

        rstTipoIntegracao.Close()

    End Sub

    ''' <summary>
    ''' Creates the per-type table and its primary key, returning True (-1) on success or False at
    ''' the first failed statement. cdTipoClassificacao is a text column sized from msknrTamanho;
    ''' for example, 10 gives VARCHAR (10) on SQL Server and TEXT (10) elsewhere.
    ''' </summary>
    Private Function TabelaVariavelCria(ByVal PnmTabela As String) As Short
        Dim parSQL As String

        parSQL = ""

        If glbPlataforma = 2 Then
            parSQL = "CREATE TABLE " & PnmTabela & " ("
            parSQL = parSQL & "cdVerba SMALLINT NOT NULL,"
            parSQL = parSQL & "cdLocalContabil FLOAT NOT NULL,"
            parSQL = parSQL & "cdTipoClassificacao VARCHAR (" & Val(Me.msknrTamanho.Text) & ") NOT NULL,"
            parSQL = parSQL & "inDebito SMALLINT NOT NULL,"
            parSQL = parSQL & "inCredito SMALLINT NOT NULL,"
            parSQL = parSQL & "nrSequenciaIndicadorContabil SMALLINT NOT NULL,"
            parSQL = parSQL & "inDeduzirRetificacaoD SMALLINT)"
        Else
            parSQL = "CREATE TABLE " & PnmTabela & " ("
            parSQL = parSQL & "cdVerba INTEGER,"
            parSQL = parSQL & "cdLocalContabil DOUBLE,"
            parSQL = parSQL & "cdTipoClassificacao TEXT (" & Val(Me.msknrTamanho.Text) & "),"
            parSQL = parSQL & "inDebito INTEGER,"
            parSQL = parSQL & "inCredito INTEGER,"
            parSQL = parSQL & "nrSequenciaIndicadorContabil INTEGER,"
            parSQL = parSQL & "inDeduzirRetificacaoD INTEGER)"
        End If

        If Not supCreateRecordset(parSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            TabelaVariavelCria = False
            Exit Function
        End If

        ' Access refreshes TableDefs so the new table can be found before its index is created and
        ' by later ProcuraTabela calls.
        If glbPlataforma = 1 Then
            glbDataBaseEmpresa.TableDefs.Refresh()
        End If

        ' The key covers six columns, including nrSequenciaIndicadorContabil, written in each
        ' platform's syntax. Access builds it as an index WITH PRIMARY and refreshes TableDefs
        ' again.
        If glbPlataforma = 2 Then
            parSQL = "ALTER TABLE " & PnmTabela & " WITH NOCHECK ADD"
            parSQL = parSQL & " CONSTRAINT IDX50_" & PnmTabela & " PRIMARY KEY CLUSTERED"
            parSQL = parSQL & "    ("
            parSQL = parSQL & "       [CdVerba],"
            parSQL = parSQL & "       [cdLocalContabil],"
            parSQL = parSQL & "       [CdTipoClassificacao],"
            parSQL = parSQL & "       [inDebito],"
            parSQL = parSQL & "       [inCredito],"
            parSQL = parSQL & "       [nrSequenciaIndicadorContabil]"
            parSQL = parSQL & "    )  "
            If Not supCreateRecordset(parSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                TabelaVariavelCria = False
                Exit Function
            End If
        ElseIf glbPlataforma = 3 Then ' Oracle
            parSQL = "ALTER TABLE " & PnmTabela & " ADD Primary Key (CdVerba,cdLocalContabil,CdTipoClassificacao,inDebito,inCredito,nrSequenciaIndicadorContabil)"
            If Not supCreateRecordset(parSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                TabelaVariavelCria = False
                Exit Function
            End If
        Else
            parSQL = "CREATE INDEX PrimaryKey ON " & PnmTabela & " ("
            parSQL = parSQL & "CdVerba,"
            parSQL = parSQL & "cdLocalContabil,"
            parSQL = parSQL & "CdTipoClassificacao,"
            parSQL = parSQL & "inDebito,"
            parSQL = parSQL & "inCredito,"
            parSQL = parSQL & "nrSequenciaIndicadorContabil"
            parSQL = parSQL & ") WITH PRIMARY"

            If Not supCreateRecordset(parSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                TabelaVariavelCria = False
                Exit Function
            End If
            glbDataBaseEmpresa.TableDefs.Refresh()
        End If

        TabelaVariavelCria = True
        DoEvents6()
    End Function

    ''' <summary>
    ''' Checks the typed path with Dir6 using the Directory attribute, and an empty result means
    ''' nothing was found, so focus returns. An error clears the whole form.
    ''' </summary>
    Public Sub txtdsCaminho_Leave()

        If Not supValidaCampo(txtdsCaminho) Then Exit Sub
        Try
            If Dir6(txtdsCaminho.Text, FileAttribute.Directory) = "" Then
                supSMsgBox("Caminho/Arquivo não Encontrado.", vbExclamation)
                supVoltaCampo(txtdsCaminho)
                Exit Sub
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
            supLimpaForm(Me.Form)
        End Try
    End Sub

    ''' <summary>
    ''' Only runs the shared field check; Grava quotes and saves the description.
    ''' </summary>
    Public Sub txtdsTipo_Leave()
        Try
            If Not supValidaCampo(txtdsTipo) Then Exit Sub
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Queries for copies of the shown code in the range N*100 to N*100+99 (for example, 3 gives
    ''' 300 to 399), then hides the copies label and button. For a code above 99, it sets Exclui
    ''' from supPermiteExclusao.
    ''' </summary>
    Private Sub VerificaCopias()

        Dim rstCopias As DAORecordset

        If Not supCreateRecordset("Select * from TipoIntegracao " & _
        " where cdTipoIntegracao between " & _
        Val(mskcdTipo.Text) * 100 & " and " & (Val(mskcdTipo.Text) * 100) + 100 - 1, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, rstCopias) Then
            rstCopias.Close()
            Exit Sub
        End If
        lblCopias.Visible = False
        cmdCopias.Visible = False
        rstCopias.Close()
        If Val(Me.mskcdTipo.Text) > 99 Then
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
        End If
    End Sub

#End Region

End Class
