' Event handlers for the beneficiary form. Most run a lookup, either through ConsultaTabela or by
' setting the glb* globals (title, table, columns, SQL, connection) and then calling
' supConsultaTabela, and afterwards read glbItemSelect, where an empty string means nothing was
' picked. Multi-column results are read in order through repeated supRetiraRetorno calls, so the
' order of those calls matters. LocCdPaisLogradouro and LocCdUFLogradouro are set by the city
' lookup and reused by the neighborhood and street lookups. Handlers that set the hourglass
' pointer restore it in Finally, so it is reset even on early exit or error.
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Data.Odbc
Imports VBLibrary
Imports VBLibrary.VB6
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBRUN = VBLibrary.VBRUN
Imports SUControls
Imports SULibrary

Partial Public Class clrBeneficiario
    Inherits SUControlador


    ''' <summary>
    ''' Looks up the account type used for DOC/OP. On a pick it fills the code and description and
    ''' tabs on; with no pick it returns focus to the field.
    ''' </summary>
    Public Sub mskcdTipoContaDOCOP_ButtonClick()
        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ConsultaTabela("Tipo de Conta Corrente", "")
            If glbItemSelect <> "" Then
                mskcdTipoContaDOCOP.Text = glbItemSelect
                mskcdTipoContaDOCOP.Description = LeituraTipoContaCorrente(mskcdTipoContaDOCOP.Text)
                ' Tabbing moves focus away, so mskcdTipoContaDOCOP_Leave runs its checks on the
                ' value just chosen.
                SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskcdTipoContaDOCOP)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    Public Sub mskcdTipoContaDOCOP_Leave()
        Try
            ' If the generic field check fails, the lookup and the comparison below are skipped.
            If Not supValidaCampo(mskcdTipoContaDOCOP) Then Exit Sub

            ' Blank and zero count as "no type", and the description is cleared without a message.
            ' For example "00" gives Val 0, so no lookup is done.
            If mskcdTipoContaDOCOP.Text = "" Or Val(mskcdTipoContaDOCOP.Text) = 0 Then
                mskcdTipoContaDOCOP.Description = ""
            Else
                mskcdTipoContaDOCOP.Description = LeituraTipoContaCorrente(mskcdTipoContaDOCOP.Text)
                ' An empty description from LeituraTipoContaCorrente is taken to mean the code
                ' does not exist.
                If mskcdTipoContaDOCOP.Description = "" Then
                    supSMsgBox("Tipo de conta DOC/OP inválido.", MsgBoxStyle.Exclamation)
                    supVoltaCampo(mskcdTipoContaDOCOP)
                Else
                    ' The clash check only runs when a current-account type is filled in. For
                    ' example, both fields set to 3 triggers the message and sends focus back to
                    ' this field.
                    If Val(mskcdTipoContaCorrente.Text) > 0 Then
                        If Val(mskcdTipoContaCorrente.Text) = Val(mskcdTipoContaDOCOP.Text) Then
                            supSMsgBox("Tipo de conta DOC/OP deve ser diferente do Tipo de Conta Corrente.", MsgBoxStyle.Exclamation)
                            supVoltaCampo(mskcdTipoContaDOCOP)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' On entry, an empty or invalid inclusion date is replaced with today's date, formatted
    ''' day/month/year.
    ''' </summary>
    Public Sub MskDtInclusao_Enter()
        Try
            If Not IsDate6(MskDtInclusao.Text) Then
                MskDtInclusao.Text = Format6(Now, "dd/mm/yyyy", 0, 0)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Only calls the generic field check. The Boolean it returns is ignored here, unlike in
    ''' mskcdTipoContaDOCOP_Leave.
    ''' </summary>
    Public Sub mskNrEndereco_Leave()
        Try
            supValidaCampo(mskNrEndereco)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub MskNrSegmento_Leave()
        Try
            supValidaCampo(MskNrSegmento)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Routes extra button-bar events. Only "Seleciona" is handled, and any other value is ignored.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try


            Select Case parEvento
                Case "Seleciona"
                    cmdSeleciona_Click()
            End Select

        Catch ex As Exception
            ' Errors here are shown as a critical message box instead of being passed to
            ' supTrataErro.
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Moves to the previous beneficiary. The button is disabled while the query runs and
    ''' re-enabled on both branches.
    ''' </summary>
    Public Sub cmdBeneficiarioAnterior_Click()
        Try
            cmdBeneficiarioAnterior.Enabled = False

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' A True result from MontaSQLBotoes(2) is followed by reading cdBeneficiario from
            ' glbSnapShot, which then drives Leitura to load the record.
            If MontaSQLBotoes(2) Then
                mskCdBeneficiario.Text = glbSnapShot.Item("cdBeneficiario").Value
                Leitura()
                ' After loading, the delete and save buttons are re-evaluated from the permission
                ' checks, and clear is always enabled.
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
                sbbButtonBar.Buttons("Limpa").Enabled = True
                cmdBeneficiarioAnterior.Enabled = True
            Else
                cmdBeneficiarioAnterior.Enabled = True
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Lookup over the Beneficiario table listing both kinds of pension. The chosen holder is
    ''' loaded into SelecaoFuncionario.
    ''' </summary>
    Public Sub CmdBotaoConsultaEspecifica_Click()
        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            glbNomeDatabase = "" 'limpar a base utilizada no consulaTabela para ficar setada a base modSUSQL.glbDatabase
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Beneficiários"
            glbNomeTabela = "Beneficiario"
            ' glbRetorno names three return columns, read below in that order.
            glbCampo = "CdMatricula sqContrato @NmBeneficiario Tipo tpPensao"
            glbNomeColunas = "[Matrícula do Títular] [Contrato] [Nome do Dependente] [Tipo] [Código]"
            glbRetorno = "cdMatricula sqContrato tpPensao"
            'montagem da consulta, se for conveniente alguma restrição, basta digitar uma cláusula como, por exemplo: glbSQL=" where ... group by...order by..."
            glbSQL = "SELECT cdMatricula, sqContrato, nmBeneficiario, ""Pensão Judicial"" as tipo, tpPensao "
            glbSQL = glbSQL & " FROM Beneficiario"
            ' The UNION joins tpPensao 1, labelled "Pensão Judicial", with tpPensao 2, labelled
            ' "Pensionista". Rows with any other tpPensao are not listed, and GROUP BY collapses
            ' duplicate rows.
            glbSQL = glbSQL & " where tpPensao =1 group by cdMatricula, sqContrato, nmBeneficiario, "
            glbSQL = glbSQL & "tpPensao"
            glbSQL = glbSQL & " Union SELECT  cdMatricula, sqContrato, nmBeneficiario, ""Pensionista"" as tipo, tpPensao "
            glbSQL = glbSQL & " FROM Beneficiario"
            glbSQL = glbSQL & " where tpPensao =2 group by cdMatricula, sqContrato, nmBeneficiario, "
            glbSQL = glbSQL & "tpPensao"

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then

                ' The first returned value is the registration number with hyphens removed, so
                ' "123-4" becomes "1234". The second is the contract, and the third (tpPensao) is
                ' not read.
                glbCdMatricula = Replace(supRetiraRetorno(), "-", "")
                glbSqContrato = supRetiraRetorno()

                SelecaoFuncionario.CarregarFuncionario(glbCdMatricula, glbSqContrato)

                ' Once a holder has been loaded, this button stays disabled.
                CmdBotaoConsultaEspecifica.Enabled = False
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' City lookup. The returned values are consumed in order: code, name, state code, country
    ''' code.
    ''' </summary>
    Public Sub txtCdCidadeLogradouro_ButtonClick()
        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ConsultaTabela("Municipio", "")
            If glbItemSelect <> "" Then
                txtCdCidadeLogradouro.Text = supRetiraRetorno()
                txtCdCidadeLogradouro.Description = supRetiraRetorno()
                ' These two values are kept for MskCdBairro_ButtonClick and
                ' mskCdLogradouro_ButtonClick, which filter by them.
                LocCdUFLogradouro = Val(supRetiraRetorno())
                LocCdPaisLogradouro = Val(supRetiraRetorno())
                lblNmPais.Caption = ProcuraPais(LocCdPaisLogradouro)
                ' glbItemSelect is overwritten with the result of ProcuraUF before two more
                ' supRetiraRetorno calls. Only the second of those values is kept, in glbSQL, and
                ' added after the country name.
                glbItemSelect = ProcuraUF(LocCdPaisLogradouro, LocCdUFLogradouro)
                glbSQL = supRetiraRetorno()
                glbSQL = supRetiraRetorno()
                lblNmPais.Caption &= "  -  " & glbSQL
                ' supVoltaCampo is called on the street field first and the city field last.
                supVoltaCampo(mskCdLogradouro)
                supVoltaCampo(txtCdCidadeLogradouro)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    Public Sub txtDsComplLogradouro_Leave()
        Try
            supValidaCampo(txtDsComplLogradouro)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtDsEmail_Leave()
        Try
            supValidaCampo(txtDsEmail)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtDsEndereco_Leave()
        Try
            supValidaCampo(txtDsEndereco)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub cmdCancelexporta_Click()
        Try

            ' Only acts when the cancel button is the active control, so the export panel is
            ' hidden only by a real click on it.
            If Form.ActiveControl6 IsNot cmdCancelexporta Then Exit Sub
            panExporta.Visible = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Agency lookup filtered by bank: glbParametro carries the numeric bank code, for example
    ''' "033" becomes 33.
    ''' </summary>
    Public Sub mskNrAgencia_ButtonClick()
        Try
            DoEvents6()
            glbParametro = Val(mskNrBanco.Text)
            ConsultaTabela("Agência", "")

            If glbItemSelect <> "" Then
                mskNrAgencia.Text = glbItemSelect
                mskNrAgencia.Description = LeituraAgencia(Val(mskNrBanco.Text), mskNrAgencia.Text)
                ' On a pick, focus goes to the account number and then back to the agency field.
                ' The agency call runs whether or not something was picked.
                supVoltaCampo(txtNrContaCorrente)
            End If
            supVoltaCampo(mskNrAgencia)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same as mskNrAgencia_ButtonClick but for the cheque bank. Focus is returned to the agency
    ''' field in both cases.
    ''' </summary>
    Public Sub mskNrAgenciaCheque_ButtonClick()
        Try
            DoEvents6()
            glbParametro = Val(MskNrBancoCheque.Text)
            ConsultaTabela("Agência", "")

            If glbItemSelect <> "" Then
                mskNrAgenciaCheque.Text = glbItemSelect
                mskNrAgenciaCheque.Description = LeituraAgencia(MskNrBancoCheque.Text, mskNrAgenciaCheque.Text)
            End If
            supVoltaCampo(mskNrAgenciaCheque)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub MskCdBairro_ButtonClick()
        Try
            DoEvents6()
            ' Needs a city first. The country and state codes come from the last city lookup.
            If Not supCampoPreenchido(txtCdCidadeLogradouro) Then Exit Sub

            ConsultaBairro(LocCdPaisLogradouro, LocCdUFLogradouro, Val(txtCdCidadeLogradouro.Text))
            If glbItemSelect <> "" Then
                MskCdBairro.Text = glbItemSelect
                SendKeys("{TAB}", False)
            End If
            supVoltaCampo(MskCdBairro)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Bank lookup. Focus returns to the field whether or not a bank was picked.
    ''' </summary>
    Public Sub mskNrBanco_ButtonClick()
        Try
            DoEvents6()
            ConsultaTabela("Banco", "")
            If glbItemSelect <> "" Then
                mskNrBanco.Text = glbItemSelect
                mskNrBanco.Description = LeituraBanco(mskNrBanco.Text)
                supVoltaCampo(mskNrBanco)
            Else
                supVoltaCampo(mskNrBanco)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Cheque bank lookup. Unlike mskNrBanco_ButtonClick, focus is returned only when a bank was
    ''' picked.
    ''' </summary>
    Public Sub MskNrBancoCheque_ButtonClick()
        Try
            DoEvents6()
            ConsultaTabela("Banco", "")
            If glbItemSelect <> "" Then
                MskNrBancoCheque.Text = glbItemSelect
                MskNrBancoCheque.Description = LeituraBanco(MskNrBancoCheque.Text)
                supVoltaCampo(MskNrBancoCheque)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskCdBeneficiario_ButtonClick()
        Try
            DoEvents6()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' Restricts the lookup to the selected employee's contract. For example, registration
            ' "0123" and contract 1 give " cdMatricula = 123 AND  SqContrato = 1".
            glbParametro = " cdMatricula = " & Val(SelecaoFuncionario.Matricula) & " AND  SqContrato = " & SelecaoFuncionario.Contrato

            ConsultaTabela("Beneficiario", "")
            If glbItemSelect <> "" Then
                mskCdBeneficiario.Text = glbItemSelect
                Leitura()
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' The date is exchanged with the calendar form through glbdtCalendario. Show(1) opens it
    ''' modally, so the check below runs after it closes.
    ''' </summary>
    Public Sub mskDtNascimento_ButtonClick()
        Try
            glbdtCalendario = mskDtNascimento.Text
            GPForms.frmCalendario.Show(1, Nothing)
            ' A valid date is copied in and focus moves on to the dependency field. Otherwise the
            ' field keeps its text and focus returns to it.
            If IsDate6(glbdtCalendario) Then
                mskDtNascimento.Text = glbdtCalendario
                supVoltaCampo(mskcdGrauDependencia)
            Else
                supVoltaCampo(mskDtNascimento)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same calendar exchange for the inclusion date. Focus returns to this field on both branches.
    ''' </summary>
    Public Sub MskDtInclusao_ButtonClick()
        Try
            glbdtCalendario = MskDtInclusao.Text
            GPForms.frmCalendario.Show(1, Nothing)
            If IsDate6(glbdtCalendario) Then
                MskDtInclusao.Text = glbdtCalendario
                supVoltaCampo(MskDtInclusao)
            Else
                supVoltaCampo(MskDtInclusao)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same calendar exchange for the limit date.
    ''' </summary>
    Public Sub MskDtLimite_ButtonClick()
        Try
            glbdtCalendario = MskDtLimite.Text
            GPForms.frmCalendario.Show(1, Nothing)
            If IsDate6(glbdtCalendario) Then
                MskDtLimite.Text = glbdtCalendario
                supVoltaCampo(MskDtLimite)
            Else
                supVoltaCampo(MskDtLimite)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Dependency-degree lookup. It uses glbDataBaseODBC rather than the company connection and
    ''' sets no custom SQL.
    ''' </summary>
    Public Sub mskcdGrauDependencia_ButtonClick()
        Try
            DoEvents6()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            glbTituloConsulta = "Relação de Dependência"
            glbNomeTabela = "GrauDependencia"
            glbCampo = "[cdGrauDependencia][dsGrauDependencia]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdGrauDependencia"
            glbSQL = ""
            glbNomeDatabase = ""
            glbConnect = glbDataBaseODBC.Connect

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskcdGrauDependencia.Text = glbItemSelect
                ' LeituraGrauDependencia reads the code just placed in the field.
                LeituraGrauDependencia()
            End If
            supVoltaCampo(mskcdGrauDependencia)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Street lookup limited to the country, state and city from the last city lookup. An unset
    ''' city gives Val 0 in the filter.
    ''' </summary>
    Public Sub mskCdLogradouro_ButtonClick()
        Try
            DoEvents6()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            glbNomeDatabase = "" 'limpar a base utilizada no consulaTabela para ficar setada a base modSUSQL.glbDatabase
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Logradouro"
            glbNomeTabela = "Logradouro"
            glbCampo = "[CdLogradouro][NaLogradouro]"
            glbNomeColunas = "[Codigo] [Nome]"
            glbRetorno = "cdLogradouro"
            glbSQL = "Select CdLogradouro, NaLogradouro from Logradouro where cdPais = " & LocCdPaisLogradouro & " and cdUF = " & LocCdUFLogradouro & " and cdMunicipio = " & Val(txtCdCidadeLogradouro.Text)

            ' The database name and connection are set again just before the query. They have the
            ' same values as set above.
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskCdLogradouro.Text = glbItemSelect
            Else
                ' With no pick, the handler leaves without moving focus. Finally still restores
                ' the pointer.
                Exit Sub
            End If
            supVoltaCampo(mskCdLogradouro)
            SendKeys("{TAB}", False)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Text lookup. On a pick the code is copied, and glbItemSelect is reset to Null6 before focus
    ''' handling and tabbing on.
    ''' </summary>
    Public Sub mskcdTexto_ButtonClick()
        Try
            DoEvents6()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ConsultaTabela("Texto", "")
            If glbItemSelect <> "" Then
                mskcdTexto.Text = glbItemSelect
                glbItemSelect = Null6
                supVoltaCampo(mskcdTexto)

                SendKeys("{TAB}", False)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

End Class
