' Handles the lotação-history screen for the selected employee and contract, working through
' shared state: glbCdMatricula, glbSqContrato, locDtCompetencia, locExiste and the glbSnapShot
' recordset that supCreateRecordset fills and callers close after reading. Choosing a transfer
' type (list index 0, 1 or 2) sets which origin and destination fields are editable. It also
' prefills the destination from the next HistoricoLotacao row after the competence date, or from
' the employee's current record. The four calendar buttons step through the employee's
' HistoricoLotacao rows by DtTransferencia, clearing the form and loading any row found through
' LeHistorico. The lookup buttons fill glb* variables and then open the shared supConsultaTabela
' dialog.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN.MousePointerConstants

Partial Public Class clrTransferenciaHistorico
    Inherits SULibrary.SUControlador


    ''' <summary>
    ''' Runs when focus leaves the transfer-type combo and sets up the origin/destination fields for
    ''' the chosen type. Each guard below returns without changing any field.
    ''' </summary>
    Public Sub cboTpTransferencia_Leave()

        Try

            ' With no employee loaded there is nothing to set up, so leaving the combo does
            ' nothing.
            If Trim(txtNmFuncionario.Text) = "" Then
                Exit Sub
            End If

            If supValidaCampo(cboTpTransferencia) = False Then
                Exit Sub
            End If

            ' Focus moving to any calendar navigation button must not set up the fields, because
            ' those buttons clear and reload the form themselves.
            If Form.ActiveControl6 Is cmdCalendarioPrimeiro Then
                Exit Sub
            End If

            If Form.ActiveControl6 Is cmdCalendarioAnterior Then
                Exit Sub
            End If

            If Form.ActiveControl6 Is cmdCalendarioProximo Then
                Exit Sub
            End If

            If Form.ActiveControl6 Is cmdCalendarioUltimo Then
                Exit Sub
            End If

            ' A locExiste of -1 skips the setup. The calendar handlers set locExiste to 0 when
            ' they find no history row, which leaves the combo enabled for a new entry.
            If locExiste = -1 Then
                Exit Sub
            End If

            ' The adjustment checkbox is hidden by default. Only the transfer type (index 0) shows
            ' it again.
            chkAcerto.Enabled = False
            chkAcerto.Visible = False

            ' ListIndex -1 means no item is selected. The field is required, so focus is sent back
            ' to it.
            If cboTpTransferencia.ListIndex = -1 Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(cboTpTransferencia)
                Exit Sub
            ElseIf cboTpTransferencia.ListIndex = 0 Then 'Transferencia
                FraOrigem.Text = "Origem"
                FraDestino.Text = "Destino"
                chkAcerto.Enabled = True
                chkAcerto.Visible = True
                MskCdTipoAdmissao.Enabled = True
                MskCdTipoDesligamento.Enabled = True
                mskcdEmpresa0.Enabled = True
                mskcdEmpresa1.Enabled = True
                txtMatricula0.Enabled = True
                txtMatricula1.Enabled = True
                mskContrato0.Enabled = True
                mskContrato1.Enabled = True
                cmdConsultaMatricula0.Enabled = True
                cmdConsultaMatricula1.Enabled = True
                mskcdFilial1.Enabled = True
                mskCdLocal1.Enabled = True
                mskcdFilial0.Enabled = True
                mskCdLocal0.Enabled = True
                cboTpTransferencia.Enabled = False
                supVoltaCampo(chkAcerto)
            ElseIf cboTpTransferencia.ListIndex = 1 Then 'Filial
                chkAcerto.Enabled = False
                chkAcerto.Visible = False
                FraOrigem.Text = "Anterior"
                ' Finds the earliest F or E row dated strictly after locDtCompetencia. The date
                ' goes inside # delimiters in mm/dd/yyyy form. Example: a competence of 15/03/2020
                ' becomes #03/15/2020#; of rows on 01/06/2020 and 01/09/2020, TOP 1 with ascending
                ' order returns 01/06/2020.
                glbSQL = "Select TOP 1 * from HistoricoLotacao where CdMatricula = " & Val(glbCdMatricula) & " And SqContrato = " & glbSqContrato & " And DtTransferencia > #" & Format6(locDtCompetencia, "mm/dd/yyyy") & "# AND (TpTransferencia = """ & supDuplicaAspas("F") & """ or TpTransferencia = """ & supDuplicaAspas("E") & """) ORDER BY DtTransferencia "
                ' If the query fails, the cursor is reset and the handler stops. Captions already
                ' changed above stay changed, and the combo remains enabled.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                    Screen6.MousePointer = vbDefault
                    Exit Sub
                End If

                ' A later row gives the "next" branch from CdFilialTransf. Without one, the
                ' employee's current CdFilial is used and the frame reads "Atual".
                If Not glbSnapShot.EOF Then
                    locFilialProxima = glbSnapShot("CdFilialTransf").Value
                    glbSnapShot.Close()
                    FraDestino.Text = "Próxima"
                Else
                    locFilialProxima = BuscaInformacaoFuncionarioX(0, glbCdMatricula, glbSqContrato, "CdFilial")
                    FraDestino.Text = "Atual"
                End If
                mskcdFilial1.Text = locFilialProxima
                mskcdFilial1.Description = BuscaDescricao(1, "Filial", mskcdFilial1.Text, "cdFilial", "nmFilial")
                MskCdTipoAdmissao.Enabled = True
                MskCdTipoDesligamento.Enabled = True
                ' For a branch change only the origin branch is editable on the origin side. Focus
                ' goes to the dismissal type.
                mskcdEmpresa0.Enabled = False
                txtMatricula0.Enabled = False
                cmdConsultaMatricula0.Enabled = False
                mskcdFilial0.Enabled = True
                mskCdLocal0.Enabled = False
                cboTpTransferencia.Enabled = False
                supVoltaCampo(MskCdTipoDesligamento)
            ElseIf cboTpTransferencia.ListIndex = 2 Then 'Local
                chkAcerto.Enabled = False
                chkAcerto.Visible = False
                FraOrigem.Text = "Anterior"
                ' Same lookup as the branch case, but it matches L or E rows and reads
                ' cdLocalTransf instead.
                glbSQL = "Select TOP 1 * from HistoricoLotacao where CdMatricula = " & Val(glbCdMatricula) & " And SqContrato = " & glbSqContrato & " And DtTransferencia > #" & Format6(locDtCompetencia, "mm/dd/yyyy") & "# AND (TpTransferencia = """ & supDuplicaAspas("L") & """ or TpTransferencia = """ & supDuplicaAspas("E") & """) ORDER BY DtTransferencia "
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                    Screen6.MousePointer = vbDefault
                    Exit Sub
                End If

                If Not glbSnapShot.EOF Then

                    locLocalProximo = glbSnapShot("cdLocalTransf").Value
                    glbSnapShot.Close()
                    FraDestino.Text = "Próxima"
                Else
                    locLocalProximo = BuscaInformacaoFuncionarioX(0, glbCdMatricula, glbSqContrato, "CdLocal")
                    FraDestino.Text = "Atual"
                End If

                mskCdLocal1.Text = locLocalProximo
                mskCdLocal1.Description = ProcuraLocalX(1, mskCdLocal1.Text)
                ' The destination location gets both a description and a lotação caption.
                lbllotacao1.Caption = LeituraLotacao(1, mskCdLocal1.Text)
                mskcdEmpresa0.Enabled = False
                txtMatricula0.Enabled = False
                cmdConsultaMatricula0.Enabled = False
                ' A location change disables both the admission and the dismissal types. Only the
                ' origin location is left editable, and it receives focus.
                MskCdTipoAdmissao.Enabled = False
                MskCdTipoDesligamento.Enabled = False
                mskCdLocal0.Enabled = True
                cboTpTransferencia.Enabled = False
                supVoltaCampo(mskCdLocal0)
            End If

        Catch ex As Exception
            ' Any exception is passed to supTrataErro with the VB Err object.
            supTrataErro(Err, vbNullString)
        End Try

    End Sub


    ''' <summary>
    ''' After the checkbox validates, focus moves to the origin company, but only when that field is
    ''' enabled (the transfer path).
    ''' </summary>
    Public Sub chkAcerto_Leave()

        Try

            If supValidaCampo(chkAcerto) = False Then
                Exit Sub
            End If
            If mskcdEmpresa0.Enabled Then
                supVoltaCampo(mskcdEmpresa0)
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub


    ''' <summary>
    ''' Opens the lookup dialog over employees that have at least one HistoricoLotacao row (the
    ''' EXISTS subquery), joined to Pessoa for the name. It then loads the chosen employee.
    ''' </summary>
    Public Sub CmdBotaoConsultaEspecifica_Click()

        Try

            Screen6.MousePointer = vbHourglass

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Histórico Lotação"
            glbNomeTabela = "HistoricoLotacao"
            ' glbCampo, glbNomeColunas and glbTamanhoColunas are parallel: three columns (name,
            ' matricula, contract) with widths 30, 9 and 5.
            glbCampo = "@[nmFuncionario][cdMatricula][sqContrato]"
            glbNomeColunas = "[Nome] [Matr.] [Contr.]  "
            glbTamanhoColunas = "30 9 5 "
            ' Two return fields are requested. Below, the matricula comes from supRetiraRetorno
            ' and the contract is read from glbItemSelect after it, so that order must be kept.
            glbRetorno = "cdMatricula sqContrato"

            glbSQL = "Select Funcionario.cdMatricula, Funcionario.sqContrato, Pessoa.nmFuncionario from Pessoa, Funcionario"
            glbSQL += " where Pessoa.cdPessoa = Funcionario.cdPessoa"
            glbSQL += " and EXISTS(select HistoricoLotacao.cdMatricula from HistoricoLotacao "
            glbSQL += "                   where (Funcionario.cdMatricula = HistoricoLotacao.cdMatricula"
            glbSQL += "                      and Funcionario.sqContrato = HistoricoLotacao.sqContrato))"
            glbParametro = "0"
            glbParametro1 = "0"

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then                   'Se nao foi pressionado CANCELA
                glbCdMatricula = supRetiraRetorno()
                glbSqContrato = glbItemSelect
                SelecaoFuncionario.CarregarFuncionario(glbCdMatricula, glbSqContrato)
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        Finally
            ' The cursor is restored in Finally, so it also resets after an error or a cancel.
            Screen6.MousePointer = vbDefault
        End Try

    End Sub


    ''' <summary>
    ''' Lists the distinct transfer dates and types for locCdMatriculaH/locSqContratoH (not the glb
    ''' matricula) and puts the chosen date into the competence field.
    ''' </summary>
    Public Sub CmdBotaoConsultaEspecificaDt_Click()

        Try

            Screen6.MousePointer = vbHourglass
            ' The button is disabled while the dialog is open and re-enabled once
            ' supConsultaTabela returns.
            CmdBotaoConsultaEspecificaDt.Enabled = False

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Histórico Lotação"
            glbNomeTabela = "HistoricoLotacao"
            glbCampo = "@[DtTransferencia][TpTransferencia]"
            glbNomeColunas = "[Data Transf.][Tipo] "
            glbTamanhoColunas = "14 7 "
            glbRetorno = "DtTransferencia"

            glbSQL = " Select distinct HistoricoLotacao.DtTransferencia, HistoricoLotacao.TpTransferencia "
            glbSQL += " from  HistoricoLotacao "
            glbSQL += "   where cdMatricula = " & locCdMatriculaH
            glbSQL += "   and sqContrato = " & locSqContratoH

            supConsultaTabela("", Nothing)

            CmdBotaoConsultaEspecificaDt.Enabled = True
            If glbItemSelect <> "" Then                   'Se nao foi pressionado CANCELA
                mskdtCompetencia.Text = glbItemSelect
                ' Sending TAB moves focus out of the date field as if the user had tabbed past it.
                SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskdtCompetencia)
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        Finally
            Screen6.MousePointer = vbDefault
        End Try

    End Sub


    ''' <summary>
    ''' Steps to the nearest history row dated before the date shown. An invalid date falls back to
    ''' the first row.
    ''' </summary>
    Public Sub cmdCalendarioAnterior_Click()

        Try

            ' Focus is set on the first-row button before calling its handler, because that
            ' handler acts only when its own button is the active control.
            If IsDate6(mskdtCompetencia.Text) = False Then
                supVoltaCampo(cmdCalendarioPrimeiro)
                cmdCalendarioPrimeiro_Click()
                Exit Sub
            End If

            If Form.ActiveControl6 IsNot cmdCalendarioAnterior Then
                Exit Sub
            End If

            ' If no earlier row exists, locDtCompetencia keeps this value. Example: 10/05/2021
            ' becomes 10/04/2021.
            locDtCompetencia = VB6VariantMethods.DateAdd6("m", -1, mskdtCompetencia.FormattedText)

            ' glbSQL briefly holds the admission date for the comparison below and is then
            ' overwritten with the query.
            glbSQL = BuscaInformacaoFuncionario(glbCdMatricula, glbSqContrato, "DtAdmissao")

            ' When the shown date is already before admission, locDtCompetencia stays at the shown
            ' date instead of a month earlier.
            If CDate6(mskdtCompetencia.FormattedText) < CDate6(glbSQL) Then
                locDtCompetencia = mskdtCompetencia.FormattedText
            End If

            ' Strictly earlier, descending, TOP 1: this returns the closest previous transfer.
            ' Example: with rows on 01/02/2021 and 01/04/2021 and a shown date of 10/05/2021, it
            ' returns 01/04/2021.
            glbSQL = "Select dISTINCT TOP 1 * from HistoricoLotacao where CdMatricula = " & Val(glbCdMatricula) & " And SqContrato = " & glbSqContrato & " AND DtTransferencia < #" & Format6(mskdtCompetencia.FormattedText, "mm/dd/yyyy") & "# order by DtTransferencia DESC"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If

            ' The form is cleared before the EOF check, so it is cleared even when no row is
            ' found.
            LimpaCampo()

            ' No row: the combo and date field are re-enabled for entering a new record, and
            ' locExiste becomes 0.
            If glbSnapShot.EOF Then
                Screen6.MousePointer = vbDefault
                locExiste = 0
                cboTpTransferencia.Enabled = True
                mskdtCompetencia.Enabled = True
                supVoltaCampo(mskdtCompetencia)
                Exit Sub
            End If
            mskdtCompetencia.Text = glbSnapShot("DtTransferencia").Value

            locDtCompetencia = mskdtCompetencia.FormattedText
            ' The recordset is closed before LeHistorico loads the row for the date now in the
            ' field.
            glbSnapShot.Close()
            LeHistorico()

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub


    ''' <summary>
    ''' Loads the earliest history row for the employee and contract, or prepares a new entry when
    ''' there is none.
    ''' </summary>
    Public Sub cmdCalendarioPrimeiro_Click()

        Try

            If Form.ActiveControl6 IsNot cmdCalendarioPrimeiro Then
                Exit Sub
            End If

            If Not supCreateRecordset("Select TOP 1 * from HistoricoLotacao where CdMatricula = " & Val(glbCdMatricula) & " And SqContrato = " & glbSqContrato & " order by DtTransferencia ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If

            LimpaCampo()

            If glbSnapShot.EOF Then
                Screen6.MousePointer = vbDefault
                locExiste = 0
                cboTpTransferencia.Enabled = True
                mskdtCompetencia.Enabled = True
                supVoltaCampo(mskdtCompetencia)
                Exit Sub
            End If
            mskdtCompetencia.Text = glbSnapShot("DtTransferencia").Value

            locDtCompetencia = mskdtCompetencia.FormattedText
            glbSnapShot.Close()
            LeHistorico()

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub


    ''' <summary>
    ''' Steps to the first history row on or after a date one month ahead, capped at glbDtRef. An
    ''' invalid date falls back to the last row.
    ''' </summary>
    Public Sub cmdCalendarioProximo_Click()

        Try

            If IsDate6(mskdtCompetencia.Text) = False Then
                supVoltaCampo(cmdCalendarioUltimo)
                cmdCalendarioUltimo_Click()
                Exit Sub
            End If

            If Form.ActiveControl6 IsNot cmdCalendarioProximo Then
                Exit Sub
            End If

            'se maior data limite

            locDtCompetencia = VB6VariantMethods.DateAdd6("m", 1, mskdtCompetencia.FormattedText)

            ' The date is written to the mask and read back through FormattedText, so the cap
            ' comparison and the query both use the mask's format.
            mskdtCompetencia.Text = locDtCompetencia

            ' Example: 20/11/2022 plus one month is 20/12/2022. If glbDtRef is 30/11/2022, the
            ' search starts from 30/11/2022 instead.
            If CDate6(mskdtCompetencia.FormattedText) > CDate6(glbDtRef) Then
                mskdtCompetencia.Text = glbDtRef
            End If


            locDtCompetencia = mskdtCompetencia.FormattedText
            ' Uses >=, unlike the strict < of the previous-row search, so a row dated exactly on
            ' the computed date is found.
            If Not supCreateRecordset("Select TOP 1 * from HistoricoLotacao where CdMatricula = " & Val(glbCdMatricula) & " And SqContrato = " & glbSqContrato & " AND DtTransferencia >= #" & Format6(locDtCompetencia, "mm/dd/yyyy") & "# order by DtTransferencia ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If

            LimpaCampo()

            If glbSnapShot.EOF Then
                Screen6.MousePointer = vbDefault
                locExiste = 0
                mskdtCompetencia.Enabled = True
                cboTpTransferencia.Enabled = True
                supVoltaCampo(mskdtCompetencia)
                Exit Sub
            End If
            mskdtCompetencia.Text = glbSnapShot("DtTransferencia").Value

            locDtCompetencia = mskdtCompetencia.FormattedText
            glbSnapShot.Close()
            LeHistorico()

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Loads the latest history row by DtTransferencia, with the same no-row handling as the other
    ''' calendar buttons.
    ''' </summary>
    Public Sub cmdCalendarioUltimo_Click()

        Try

            If Form.ActiveControl6 IsNot cmdCalendarioUltimo Then
                Exit Sub
            End If

            glbSQL = "Select TOP 1 * from HistoricoLotacao where CdMatricula = " & Val(glbCdMatricula) & " And SqContrato = " & glbSqContrato & " order by DtTransferencia DESC"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If

            LimpaCampo()

            If glbSnapShot.EOF Then
                Screen6.MousePointer = vbDefault
                locExiste = 0
                cboTpTransferencia.Enabled = True
                mskdtCompetencia.Enabled = True
                supVoltaCampo(mskdtCompetencia)
                Exit Sub
            End If
            mskdtCompetencia.Text = glbSnapShot("DtTransferencia").Value

            locDtCompetencia = mskdtCompetencia.FormattedText
            glbSnapShot.Close()
            LeHistorico()

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub


    ''' <summary>
    ''' Opens the calendar form modally. The date is passed through glbdtCalendario. An empty field
    ''' starts at glbDtRef, or at glbSQL's contents if that is also empty.
    ''' </summary>
    Public Sub mskdtCompetencia_ButtonClick()

        Try

            If mskdtCompetencia.Text = "" Then
                mskdtCompetencia.Text = glbDtRef
            End If
            If mskdtCompetencia.Text = "" Then
                mskdtCompetencia.Text = glbSQL
            End If
            glbdtCalendario = mskdtCompetencia.FormattedText
            GPForms.frmCalendario.Show(1, Nothing)
            ' The text changes only when the calendar returns a valid date. Focus returns to the
            ' field either way.
            If IsDate6(glbdtCalendario) Then
                mskdtCompetencia.Text = glbdtCalendario
                supVoltaCampo(mskdtCompetencia)
            Else
                supVoltaCampo(mskdtCompetencia)
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub


    ''' <summary>
    ''' Both company fields share one lookup routine, which fills whichever mask is passed in.
    ''' </summary>
    Public Sub mskcdEmpresa0_ButtonClick()
        ConsultarEmpresa(mskcdEmpresa0)
    End Sub

    Public Sub mskcdEmpresa1_ButtonClick()
        ConsultarEmpresa(mskcdEmpresa1)
    End Sub


    ''' <summary>
    ''' Company lookup over RolEmpresas with an empty glbSQL. It acts only when the passed mask is
    ''' the active control.
    ''' </summary>
    Private Sub ConsultarEmpresa(ByVal mskcdEmpresa As SUControls.ISUMask)

        Try

            If Form.ActiveControl6 IsNot mskcdEmpresa Then
                Exit Sub
            End If

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Rol de Empresas"
            glbNomeTabela = "RolEmpresas"        'Nome da tabela principal
            glbCampo = "[cdEmpresa][nmEmpresa]"        'Lista de campos a trazer na consulta
            glbNomeColunas = "[Código] [Nome]"
            glbRetorno = "cdEmpresa"        'campo a trazer de retorno

            glbSQL = ""

            supConsultaTabela("", Nothing)

            ' A chosen code fills the mask and its description, and is stored in locCdEmpresa. A
            ' cancel leaves all three unchanged.
            If glbItemSelect <> "" Then                   'Se nao foi pressionado CANCELA
                mskcdEmpresa.Text = glbItemSelect
                mskcdEmpresa.Description = LeituraEmpresa(mskcdEmpresa.Text)
                locCdEmpresa = mskcdEmpresa.Text
            End If

            ' Focus returns to the mask whether or not a company was chosen.
            supVoltaCampo(mskcdEmpresa)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub


    ''' <summary>
    ''' The origin and destination branch fields share ConsultaFilial, each passing its own mask.
    ''' </summary>
    Public Sub mskcdFilial0_ButtonClick()
        ConsultaFilial(mskcdFilial0)
    End Sub

    Public Sub mskcdFilial1_ButtonClick()
        ConsultaFilial(mskcdFilial1)
    End Sub

End Class
