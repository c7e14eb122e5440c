' Supports transferring an employee's contract to another company. TemAfastFerias checks the
' transfer month for vacation or leave records. The field handlers fill the company, job and
' filter lookups and validate them. Abre_DataBaseEmpresaDestino opens the destination database and
' reads its settings into glf fields, and ApuraNovaMatricula uses those settings to pick a free
' registration number. The lookups and the destination opening briefly point the shared global
' connection fields (glbConnect, glbDataBaseEmpresa, glbDatabaseEmpresaODBC) at the destination,
' so each must restore them to the origin before returning.
Option Strict Off
Option Explicit On

Imports LayoutsESocial
Imports SULibrary
Imports VBLibrary
Imports SUControls
Imports System.ComponentModel

Partial Public Class clrTransferenciaEmpresa
    Inherits SUControlador
#Region "CAMPOS GLOBAIS GLF"
#End Region

#Region "CONTROLES GLOBAIS GLF"
    Public WithEvents picTabs As ISUSSTab
    Public WithEvents mskcdEmpresa As ISUMask
    Public WithEvents mskCdCargo As ISUMask
    Public WithEvents chkGravaFiltro As ISUCheckBox
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents mskcdFiltro As ISUMask
    ''' <summary>
    ''' Each grid row index is also an index into glfBairroCorr, which Valida_Bairro reads and
    ''' writes for the row being edited.
    ''' </summary>
    Public WithEvents trgCorr1 As ISUGrid
    Public WithEvents trgFaixa As ISUGrid
    Public WithEvents chkcarrega As ISUCheckBox
#End Region

    Public Sub subCriaContainerCampoFK()
        ' Lists every foreign-key column together with the name of the user table that owns it.
        ' The subquery keeps only sysobjects rows of type 'U', so the table name is null when the
        ' parent is not a user table.
        Const SQL = "SELECT COL_NAME(fc.parent_object_id, fc.parent_column_id) AS column_name
            	,(
            		SELECT TOP 1 name
            		FROM sysobjects
            		WHERE sysobjects.id = f.parent_object_id
            			AND sysobjects.xtype = 'U'
            		) AS nmTabela
            FROM sys.foreign_keys AS f
            INNER JOIN sys.foreign_key_columns AS fc
            	ON f.object_id = fc.constraint_object_id"

        glfContainerCamposFK.LoadFromSQL(SQL, glbDatabaseEmpresaODBC, 0, False)
    End Sub

    ''' <summary>
    ''' Returns "Programação de Férias" if a vacation concession starts or ends in the month and
    ''' year of glfDtTrans, otherwise "Afastamento" if a leave matches. Empty is returned when a
    ''' query cannot be opened. When neither is found, the function ends without assigning, leaving
    ''' the String default.
    ''' </summary>
    Function TemAfastFerias() As String
        Dim rst As DAORecordset

        ' Month and year are matched separately, so for a glfDtTrans in March 2024 any concession
        ' starting or ending in March 2024 counts, whatever the day.
        If Not supCreateRecordset(String.Format("SELECT cdMatricula
            FROM PeriodoConcessao
            WHERE CdMatricula = {0}
            	AND SqContrato = {1}
            	AND (
            		(
            			month(dtInicioConcessao) = {2}
            			AND year(dtInicioConcessao) = {3}
            			)
            		OR (
            			month(dtFimConcessao) = {4}
            			AND year(dtFimConcessao) = {5}
            			)
            		)", Val(glfCdMatricula), Val(glfSqContrato), Month(glfDtTrans), Year(glfDtTrans), Month(glfDtTrans), Year(glfDtTrans)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenRecordsetSnapshot, glbPlataforma, rst) Then
            TemAfastFerias = ""
            Exit Function
        End If

        Try
            If Not rst.EOF Then
                TemAfastFerias = "Programação de Férias"
                Exit Function
            End If
        Finally
            ' Closing in Finally also covers the early Exit Function above, so the recordset
            ' variable is free to reuse for the second query.
            rst.Close()
        End Try

        'Compara pela data de competencia de Pagamento
        If Not supCreateRecordset(String.Format("SELECT cdMatricula
            FROM HistoricoAfastamento
            WHERE CdMatricula = {0}
            	AND SqContrato = {1}
            	AND (
            		(
            			month(dtInicioAfastamento) = {2}
            			AND year(dtInicioAfastamento) = {3}
            			)
            		OR (
            			month(dtFimAfastamento) = {4}
            			AND year(dtFimAfastamento) = {5}
            			)
            		OR dtFimAfastamento IS NULL
            		OR (
            			dtInicioAfastamento <= '{6}'
            			AND dtFimAfastamento >= '{7}'
            			)
            		)", Val(glfCdMatricula), Val(glfSqContrato), Month(glfDtTrans), Year(glfDtTrans), Month(glfDtTrans), Year(glfDtTrans), VB6Methods.Format6(glfDtTrans, "mm/dd/yyyy", 0, 0), VB6Methods.Format6(glfDtTrans, "mm/dd/yyyy", 0, 0)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenRecordsetSnapshot, glbPlataforma, rst) Then
            TemAfastFerias = ""
            Exit Function
        End If

        Try
            If Not rst.EOF Then
                TemAfastFerias = "Afastamento"
                Exit Function
            End If
        Finally
            rst.Close()
        End Try

    End Function

    ''' <summary>
    ''' Loads the job/salary-band grid only once. After loading, the box is unchecked and disabled
    ''' so a later Leave cannot load it again. Focus returns to trgFaixa whenever the field is
    ''' valid.
    ''' </summary>
    Public Sub chkcarrega_Leave()
        Try
            If supValidaCampo(chkcarrega) Then
                If chkcarrega.Checked = True Then
                    CarregaCargoFaixa()
                    chkcarrega.Checked = False
                    supTGPosicionaUltimaLinha(trgFaixa)
                    chkcarrega.Enabled = False
                End If
                supVoltaCampo(trgFaixa)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Saving and deleting a filter are only possible while the save-filter box is checked.
    ''' </summary>
    Public Sub chkGravaFiltro_Click()
        Try
            sbbButtonBar.Buttons("Grava").Enabled = chkGravaFiltro.Checked
            sbbButtonBar.Buttons("Exclui").Enabled = chkGravaFiltro.Checked
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the lookup against the destination company's job table, so the destination company
    ''' must be chosen first. Only active jobs (no deactivation date) are listed, sorted by
    ''' description.
    ''' </summary>
    Public Sub mskCdCargo_ButtonClick()
        Try
            If glfCdEmpresa = 0 Then
                supSMsgBox("Falta informar a Empresa Destino!", 48)
                Exit Sub
            End If

            glbNomeDatabase = ""
            glbConnect = glfDataBaseEmpresaDestinoODBC.Connect

            glbTituloConsulta = "Cargo " & "(Empresa: " & glfCdEmpresa & ")"
            glbNomeTabela = "Cargo"
            glbCampo = "[cdCargo][dsCargo]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdCargo dsCargo"
            glbSQL = "Select * from Cargo "
            glbSQL = glbSQL & " where  dtDesativacao is null"
            glbSQL = glbSQL & " order by dsCargo"
            supConsultaTabela("", Nothing)

            ' The shared lookup connection is pointed back at the origin database. Without this,
            ' later lookups elsewhere would still query the destination.
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            glbParametro = "0"
            glbParametro1 = "0"

            If glbItemSelect <> "" Then
                mskCdCargo.Text = supRetiraRetorno()

                mskCdCargo.Description = glbItemSelect

                ' Sending TAB moves focus off the field so its own Leave validation runs on the
                ' chosen code.
                SendKeys("{TAB}", False)
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' When no destination company is entered yet, the field is pre-filled only if exactly one
    ''' other company exists in ROLEMPRESAS. The current company glbCdEmpresa is excluded, so the
    ''' origin is never offered as the destination.
    ''' </summary>
    Public Sub mskcdEmpresa_Enter()
        Dim rst As DAORecordset

        Try
            If Val(mskcdEmpresa.Text) = 0 Then
                If Not supCreateRecordset("SELECT DISTINCT cdEmpresa FROM ROLEMPRESAS WHERE CDEMPRESA <> " & glbCdEmpresa, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenRecordsetSnapshot, glbPlataforma, rst) Then Exit Sub

                Try
                    If Not rst.EOF And rst.RecordCount = 1 Then
                        mskcdEmpresa.Text = rst("cdEmpresa").Value
                        mskcdEmpresa.Description = LeituraEmpresa(mskcdEmpresa.Text)
                        glfCdEmpresa = mskcdEmpresa.Text
                    End If
                Finally
                    rst.Close()
                End Try
            End If

            supSelecionaCampo(mskcdEmpresa)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Lists the distinct saved correspondence filters, which are TransferenciaEmpresa rows with
    ''' type 0 and table 0. The selected code is placed in the field.
    ''' </summary>
    Public Sub mskcdFiltro_ButtonClick()
        Try
            VB6Methods.DoEvents6()

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            glbTituloConsulta = "Correnpondência"
            glbNomeTabela = "TransferenciaEmpresa"
            glbCampo = "[cdCorrespondente] [cdCampo1]"
            glbTamanhoColunas = "10 35"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdCorrespondente"
            glbSQL = "SELECT distinct cdCorrespondente, cdCampo1 FROM TransferenciaEmpresa Where  cdtipo  = 0 and cdtabela = 0 order by cdCorrespondente"

            supConsultaTabela("", Nothing)

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            glbParametro = "0"
            glbParametro1 = "0"

            supVoltaCampo(mskcdFiltro)

            If glbItemSelect <> "" Then
                mskcdFiltro.Text = glbItemSelect
                ' The selection is reset to Null so a later lookup does not reuse a stale value.
                glbItemSelect = VB6VariantMethods.Null6
                SendKeys("{TAB}", False)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskcdFiltro_Leave()
        Try
            If Not supValidaCampo(mskcdFiltro) Then Exit Sub
            ' Validation is skipped when focus left for the tab strip, so switching tabs does not
            ' load the filter.
            If MyBase.Form.ActiveControl6 Is picTabs Then Exit Sub

            ' A code of "0" is treated the same as an empty field, so no filter is loaded for it.
            If Trim(mskcdFiltro.Text) = "0" Then
                mskcdFiltro.Clear()
            End If

            If mskcdFiltro.Text = "" Then
                Exit Sub
            Else
                LeituraDoFiltro(Val(mskcdFiltro.Text))
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the destination company's ODBC database into glfDataBaseEmpresaDestinoODBC and checks
    ''' that it is compatible. It also caches the destination's settings in glf fields:
    ''' registration-card data, check-digit module, transport-voucher flag and inscription number.
    ''' The Finally block always restores the origin globals and working directory. If it exits
    ''' before the swap, the Aux copies taken first still hold the originals, so the restore leaves
    ''' them unchanged.
    ''' </summary>
    Private Sub Abre_DataBaseEmpresaDestino()
        Dim rst As DAORecordset

        Try
            glfDataBaseEmpresaAux = glbDataBaseEmpresa
            glfDataBaseEmpresaODBCAux = glbDatabaseEmpresaODBC

            ' The company folder name is the code padded to four digits, and a backslash is added
            ' only when the path lacks one. For example, company 12 gives "<path>\0012". The
            ' folder is created if it is missing.
            If VB6Methods.Dir6(glbPathDatabase & IIf(Right(glbPathDatabase, 1) = "\", "", "\") & VB6Methods.Format6(glfCdEmpresa, "0000", 0, 0), vbDirectory) = "" Then
                MkDir(glbPathDatabase & IIf(Right(glbPathDatabase, 1) = "\", "", "\") & VB6Methods.Format6(glfCdEmpresa, "0000", 0, 0))
            End If

            ChDir(glbPathDatabase & IIf(Right(glbPathDatabase, 1) = "\", "", "\") & VB6Methods.Format6(glfCdEmpresa, "0000", 0, 0))
            ' glbItemSelect is reused here to hold the destination database name resolved from the
            ' INI.
            glbItemSelect = TraduzBancoDadosINI(glfCdEmpresa, "")

            glfWorkSpaceEmpresa = VB6Methods.DBEngine6.CreateWorkspace("", "", "", DAOEnums.WorkspaceTypeEnum.dbUseODBC)

            If Not supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(glbItemSelect), "ODBC", glfDataBaseEmpresaDestinoODBC) Then
                Exit Sub
            End If

            ' A QueryTimeout of 0 lets destination queries run without a time limit.
            glfDataBaseEmpresaDestinoODBC.QueryTimeout = 0

            If Not supCreateRecordset("SET LANGUAGE us_english", 128, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TipoRecordset.ExecuteSQL, glbPlataforma) Then
                Exit Sub
            End If

            ' Global connections are swapped to the destination so that RetornaVersao and the
            ' Empresa query below read the destination's data.
            glfDataBaseEmpresaAux = glbDataBaseEmpresa
            glfDataBaseEmpresaODBCAux = glbDatabaseEmpresaODBC
            glbDataBaseEmpresa = glfDatabaseEmpresaDestino
            glbDatabaseEmpresaODBC = glfDataBaseEmpresaDestinoODBC

            '---- Pega a versão do sistema de SERVIÇO
            If RetornaVersao() > 5220100 Then
                supSMsgBox("Versão Empresa Destino <> Empresa Origem!", 48)
                supVoltaCampo(mskcdEmpresa)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If Not supCreateRecordset("SELECT * FROM Empresa", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenRecordsetSnapshot, glbPlataforma, rst) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            Try
                ' The destination payroll date must equal the transfer date. Otherwise the
                ' transfer stops before the registration-card settings are read.
                If VB6Methods.CDate6(rst("dtFolha").Value) <> VB6Methods.CDate6(glfDtTrans) Then
                    supSMsgBox("Data de Competência das empresas deve ser igual!", 48)
                    supVoltaCampo(mskcdEmpresa)
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                Else
                    glfInFichaRegistro = rst("InFichaRegistro").Value
                    glfNrFichaRegistroEmpresa = rst("NrFichaRegistro").Value
                End If

                ' A card counter of 0 is raised to 1.
                If glfNrFichaRegistroEmpresa = 0 Then
                    glfNrFichaRegistroEmpresa = 1
                End If
            Finally
                rst.Close()
            End Try

            ' The origin connections are restored here because the remaining queries name the
            ' destination database explicitly.
            glbDataBaseEmpresa = glfDataBaseEmpresaAux
            glbDatabaseEmpresaODBC = glfDataBaseEmpresaODBCAux

            ChDir(glbPathDatabase & IIf(Right(glbPathDatabase, 1) = "\", "", "\") & VB6Methods.Format6(glbCdEmpresa, "0000", 0, 0))

            If Not supCreateRecordset("SELECT * FROM InstalacaoGeral", 128, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TipoRecordset.OpenRecordsetSnapshot, glbPlataforma, rst) Then
                Exit Sub
            End If

            Try
                If Not rst.EOF Then
                    ' The check-digit module is 10 only when the destination stores exactly 10.
                    ' Any other value, or a missing row, uses 11.
                    If rst("inModuloCalculoDigito").Value = 10 Then
                        glfInModuloCalculoDigito = rst("inModuloCalculoDigito").Value
                    Else
                        glfInModuloCalculoDigito = 11
                    End If
                Else
                    glfInModuloCalculoDigito = 11
                End If
            Finally
                rst.Close()
            End Try

            If Not supCreateRecordset("SELECT * FROM InstalacaoValeTransporte", 128, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TipoRecordset.OpenRecordsetSnapshot, glbPlataforma, rst) Then
                Exit Sub
            End If

            ' The flag starts at -1 (True) and is replaced only when a row with a non-null
            ' cdLotacao exists. It then becomes whether cdLotacao is a single space.
            glfInstalaValeGeralDestino = -1

            Try
                If Not rst.EOF AndAlso Not IsNull(rst("cdLotacao").Value) Then
                    glfInstalaValeGeralDestino = rst("cdLotacao").Value = " "
                End If
            Finally
                rst.Close()
            End Try

            glfNroInscricaoRioNegro = BuscaDescricaoDestino("Empresa", glfCdEmpresa, "cdEmpresa", "nrInscricao", rst)

            Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Exit Sub
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            glbDataBaseEmpresa = glfDataBaseEmpresaAux
            glbDatabaseEmpresaODBC = glfDataBaseEmpresaODBCAux
            ChDir(glbPathDatabase & IIf(Right(glbPathDatabase, 1) = "\", "", "\") & VB6Methods.Format6(glbCdEmpresa, "0000", 0, 0))
        End Try
    End Sub

    ''' <summary>
    ''' Finds the next free registration number at the destination. The loop increments at least
    ''' once and repeats while LeFuncionarioDestino leaves glfCdPessoaDestino1 positive.
    ''' </summary>
    Private Sub ApuraNovaMatricula()
        Do
            '---- Apuração da Nova Matrícula do Contrato
            glbCdMatricula = glfCdMatriculaDestino
            ' The last character, the check digit, is dropped and the rest is incremented. For
            ' example, 1234 becomes 123 + 1 = 124, and the new digit is then appended.
            glfCdMatriculaDestino = Val(Mid(glbCdMatricula, 1, VB6Methods.Len6(glbCdMatricula) - 1)) + 1

            glbCdMatricula = glfCdMatriculaDestino

            ' For this one inscription number, the digit uses module 11 over only the last five
            ' characters. Otherwise the destination's configured module and glfPesos/glfInDVResto
            ' apply.
            If glfNroInscricaoRioNegro = "76002641000147" Then
                glfDigito = supCalculaDigitoModulo11(Right(glbCdMatricula, 5), False)
            Else
                If glfInModuloCalculoDigito = 10 Then
                    glfDigito = CalculaDigitoModulo10(glbCdMatricula, glfPesos, glfInDVResto, 0)
                Else
                    glfDigito = CalculaDigitoModulo11(glbCdMatricula, glfPesos, glfInDVResto, 0)
                End If
            End If

            glfCdMatriculaDestino = glbCdMatricula & glfDigito

            glbCdMatricula = VB6Methods.Str6(glfCdMatriculaDestino)
            glbSqContrato = VB6Methods.Str6(glfSqContratoDestino)

            LeFuncionarioDestino()
        Loop While glfCdPessoaDestino1 > 0

    End Sub

    ''' <summary>
    ''' Validates a neighbourhood code typed in the correspondence grid. Column 4 is the origin
    ''' side, using campo1–campo3 as country/state/municipality; the lookup result goes to campo5
    ''' and the code to campo4. Column 9 is the destination side, using campo6–campo8, campo10 and
    ''' campo9. Setting Cancel rejects the edit.
    ''' </summary>
    Private Sub Valida_Bairro(ByVal Row As Integer, ByVal Col As Short, ByVal Value As String, ByRef Cancel As Boolean)
        Dim B As Integer

        Try
            Select Case Col
                Case 4 'BAIRRO
                    If Value <> "" Then
                        If Val(glfBairroCorr(trgCorr1.RowIndex).campo1) = 0 Then
                            supSMsgBox("País deve ser Informado!", 48)
                            Cancel = True
                            Exit Sub
                        End If

                        If Val(glfBairroCorr(trgCorr1.RowIndex).campo2) = 0 Then
                            supSMsgBox("UF deve ser Informada!", 48)
                            Cancel = True
                            Exit Sub
                        End If

                        If Val(glfBairroCorr(trgCorr1.RowIndex).campo3) = 0 Then
                            supSMsgBox("Município deve ser Informado!", 48)
                            Cancel = True
                            Exit Sub
                        End If

                        ' An empty lookup result means the code does not exist for that
                        ' country/state/municipality.
                        glfBairroCorr(Row).campo5 = ProcuraBairro(glfBairroCorr(Row).campo1, glfBairroCorr(Row).campo2, glfBairroCorr(Row).campo3, Value)

                        If glfBairroCorr(Row).campo5 = "" Then
                            supSMsgBox("Bairro não cadastrado!", 48)
                            Cancel = True
                            Exit Sub
                        End If

                        ' A duplicate is another row, from index 1 upward, holding the same code
                        ' in the same country, state and municipality. The same code in a
                        ' different municipality is allowed.
                        For B = 1 To VB6ArrayMethods.UBound6(glfBairroCorr, 1)
                            If glfBairroCorr(B).campo4 <> "" Then
                                If Val(glfBairroCorr(B).campo4) = Val(Value) And Val(glfBairroCorr(B).campo1) = Val(glfBairroCorr(trgCorr1.RowIndex).campo1) And Val(glfBairroCorr(B).campo2) = Val(glfBairroCorr(trgCorr1.RowIndex).campo2) And Val(glfBairroCorr(B).campo3) = Val(glfBairroCorr(trgCorr1.RowIndex).campo3) And B <> Row Then
                                    supSMsgBox("Bairro já informado!", 48)
                                    Cancel = True
                                    Exit Sub
                                End If
                            End If
                        Next

                        glfBairroCorr(Row).campo4 = Value

                        ' The code is stored only after every check passes, then the grid is
                        ' redrawn to show the looked-up value.
                        trgCorr1.Refresh(0)
                    End If

                Case 9 'BAIRRO
                    If Value <> "" Then
                        If Val(glfBairroCorr(trgCorr1.RowIndex).campo6) = 0 Then
                            supSMsgBox("País deve ser Informado!", 48)
                            Cancel = True
                            Exit Sub
                        End If

                        If Val(glfBairroCorr(trgCorr1.RowIndex).campo7) = 0 Then
                            supSMsgBox("UF deve ser Informada!", 48)
                            Cancel = True
                            Exit Sub
                        End If

                        If Val(glfBairroCorr(trgCorr1.RowIndex).campo8) = 0 Then
                            supSMsgBox("Município deve ser Informado!", 48)
                            Cancel = True
                            Exit Sub
                        End If

                        ' Same checks as column 4, but looked up in the destination company's
                        ' database.
                        glfBairroCorr(Row).campo10 = ProcuraBairroDestino(glfBairroCorr(Row).campo6, glfBairroCorr(Row).campo7, glfBairroCorr(Row).campo8, Value)

                        If glfBairroCorr(Row).campo10 = "" Then
                            supSMsgBox("Bairro não cadastrado!", 48)
                            Cancel = True
                            Exit Sub
                        End If

                        For B = 1 To VB6ArrayMethods.UBound6(glfBairroCorr, 1)
                            If glfBairroCorr(B).campo9 <> "" Then
                                If Val(glfBairroCorr(B).campo9) = Val(Value) And Val(glfBairroCorr(B).campo6) = Val(glfBairroCorr(trgCorr1.RowIndex).campo6) And Val(glfBairroCorr(B).campo7) = Val(glfBairroCorr(trgCorr1.RowIndex).campo7) And Val(glfBairroCorr(B).campo8) = Val(glfBairroCorr(trgCorr1.RowIndex).campo8) And B <> Row Then
                                    supSMsgBox("Bairro já informado!", 48)
                                    Cancel = True
                                    Exit Sub
                                End If
                            End If
                        Next

                        glfBairroCorr(Row).campo9 = Value

                        trgCorr1.Refresh(0)
                    End If
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
