' Saves the branch record edited on this form. It first checks required fields, the branch's tax
' number against the company's inscription type, the address, bank and deactivation rules, and the
' matrix-branch choice. It then opens one transaction and writes the Filial row and its free-text
' address. When the salary indicator changed, it also updates salary history rows, runs the
' eSocial educational-entity step and the TCE trigger, and commits. After the commit it logs the
' change and queues eSocial events, then either clears the form for the next entry or closes the
' application after a matrix UF change. It reads form-level state such as LocInclui,
' LocCdIndicadorSalario and the country and state codes, so these must hold the values loaded for
' the current record.
Imports System.Environment
Imports GARMETIX.eSocial.Model
Imports GARMETIX.Sistema.Comum.eSocialFila
Imports GARMETIX.Sistema.Comum.Triggers
Imports GARMETIX.Sistema.Comum.Triggers.Triggers
Imports GARMETIX.Sistema.Comum.Triggers.Entidades
Imports GARMETIX.Sistema.Comum.Extensoes
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Public Class clrFilial
    Inherits SULibrary.SUControlador
    ''' <summary>
    ''' Each validation failure shows a message, moves focus to the offending control and leaves
    ''' before anything is written; only the matrix confirmation below writes before the transaction
    ''' is opened.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        On Error GoTo Trata_Erro
        Dim locCpfCnpj As String = ""
        ' Kept as a Double so it can hold the full 14-digit combined number passed to ValidaCGC;
        ' leading zeros disappear in the conversion.
        Dim locNrInsGer As Double
        Dim locNrInscricaoExt As String = ""
        Dim locComando As String = ""
        Dim locReadCount As Double
        If Not supCampoPreenchido(mskCdFilial) Then Exit Sub
        If Not supCampoPreenchido(txtNmFilial) Then Exit Sub
        If Not supCampoPreenchido(txtNaFilial) Then Exit Sub
        If Not supCampoPreenchido(mskNrInscricao) Then Exit Sub
        'CONSISTENCIAS DO CNPJ E CPF
        If snpEmpresa("tpInscricao").Value = 1 Then
            locNrInscricaoExt = mskNrInscricao.Text
            ' The company number is padded to 14 digits and only its first 8 are kept. For
            ' example, company 12345678000195 with the field "10" gives "12345678" & "000010" =
            ' "12345678000010", which is then converted and validated.
            locStringCGC = Format6(snpEmpresa("nrInscricao").Value, "00000000000000", 0, 0)
            locCpfCnpj = Format6(Mid(locStringCGC, 1, 8), "00000000", 0, 0) & Format6(locNrInscricaoExt, "000000", 0, 0)
            locNrInsGer = locCpfCnpj
            ' The check runs only when supValidaCampo accepts the field, so the digit test is
            ' skipped whenever that gate returns False.
            If supValidaCampo(mskNrInscricao) Then
                If Not ValidaCGC(locNrInsGer) Then
                    supSMsgBox("Número CGC não está correto.", vbExclamation)
                    supVoltaCampo(mskNrInscricao)
                    Exit Sub
                End If
            End If
        End If
        ' For inscription type 4 the field alone is validated as a CPF; the company number plays
        ' no part.
        If snpEmpresa("tpInscricao").Value = 4 Then
            If supValidaCampo(mskNrInscricao) Then
                If Not supValidaCPF(mskNrInscricao) Then
                    supSMsgBox("Número CPF não está correto.", vbExclamation)
                    supVoltaCampo(mskNrInscricao)
                    Exit Sub
                End If
            End If
        End If
        ' E-mail is optional and is validated only when typed; the form switches to tab 1 before
        ' focusing the field so the user can see it.
        If txtEmail.Text <> "" Then
            If Not supValidaEmail(txtEmail.Text) Then
                TrocaTab(ocxTab, 1)
                supVoltaCampo(txtEmail)
                supSMsgBox("Email inválido.", vbExclamation)
                Exit Sub
            End If
        End If
        ' The municipality is looked up with the form's current country and state codes. A blank
        ' Description means no match, and the same pattern is used for street, neighborhood, bank
        ' and agency below.
        If Not supCampoPreenchido(txtCdMunicipio) Then Exit Sub
        txtCdMunicipio.Description = LeituraMunicipio(
            LocCdPaisLogradouro, LocCdUFLogradouro, Val(txtCdMunicipio.Text))
        If txtCdMunicipio.Description = "" Then
            supSMsgBox("Município não cadastrado.", vbExclamation)
            supVoltaCampo(txtCdMunicipio)
            Exit Sub
        End If
        ' A blank street code is normalized to "0", meaning no coded street. This value later
        ' decides whether CdLogradouro and NrSegmento are stored as zero and whether the free-text
        ' EnderecoFilial row is written.
        If mskCdLogradouro.Text = "" Then
            mskCdLogradouro.Text = "0"
        End If
        If mskCdLogradouro.Text <> "0" Then
            locNmLogradouro = ProcuraLogradouro(
                LocCdPaisLogradouro, LocCdUFLogradouro,
                Val(txtCdMunicipio.Text), mskCdLogradouro.Text)
            If locNmLogradouro = "" Then
                supSMsgBox("Logradouro não cadastrado.", vbExclamation)
                TrocaTab(ocxTab, 1)
                supVoltaCampo(mskCdLogradouro)
                Exit Sub
            End If
        End If
        ' The free-text address is required even when a coded street is given.
        If txtDsEndereco.Text = "" Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            supVoltaCampo(txtDsEndereco)
            TrocaTab(ocxTab, 1)
            Exit Sub
        End If
        If MskCdBairro.Text = "" Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            supVoltaCampo(MskCdBairro)
            TrocaTab(ocxTab, 1)
            Exit Sub
        End If
        ' The neighborhood must exist for this municipality. Trim makes a description of only
        ' spaces count as not found.
        MskCdBairro.Description = ProcuraBairro(
            LocCdPaisLogradouro, LocCdUFLogradouro,
            Val(txtCdMunicipio.Text), Val(MskCdBairro.Text))
        If Trim(MskCdBairro.Description) = "" Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            TrocaTab(ocxTab, 1)
            supVoltaCampo(MskCdBairro)
            Exit Sub
        End If
        If Not supCampoPreenchido(mskCdCep) Then
            TrocaTab(ocxTab, 1)
            Exit Sub
        End If
        ' Blank bank and agency fields become "0", which skips their lookups and stores 0. The
        ' agency lookup uses the bank text, so a nonzero agency with bank "0" is looked up under
        ' bank 0.
        If mskNrBancoContaCor.Text = "" Then
            mskNrBancoContaCor.Text = "0"
        End If
        If mskNrBancoContaCor.Text <> "0" Then
            mskNrBancoContaCor.Description = LeituraBanco(mskNrBancoContaCor.Text)
            If mskNrBancoContaCor.Description = "" Then
                supSMsgBox("Banco não cadastrado.", vbExclamation)
                supVoltaCampo(mskNrBancoContaCor)
                Exit Sub
            End If
        End If
        If mskNrAgenciaContaCor.Text = "" Then
            mskNrAgenciaContaCor.Text = "0"
        End If
        If mskNrAgenciaContaCor.Text <> "0" Then
            mskNrAgenciaContaCor.Description =
                LeituraAgencia(mskNrBancoContaCor.Text, mskNrAgenciaContaCor.Text)
            If mskNrAgenciaContaCor.Description = "" Then
                supSMsgBox("Agência não cadastrada.", vbExclamation)
                supVoltaCampo(mskNrAgenciaContaCor)
                Exit Sub
            End If
        End If
        ' Account numbers default to "0" and are later stored as quoted text, not numbers.
        If txtnrContaCorrente.Text = "" Then
            txtnrContaCorrente.Text = "0"
        End If
        If mskNrBancoContaFGTS.Text = "" Then
            mskNrBancoContaFGTS.Text = "0"
        End If
        If mskNrBancoContaFGTS.Text <> "0" Then
            mskNrBancoContaFGTS.Description = LeituraBanco(mskNrBancoContaFGTS.Text)
            If mskNrBancoContaFGTS.Description = "" Then
                supSMsgBox("Banco não cadastrado.", vbExclamation)
                supVoltaCampo(mskNrBancoContaFGTS)
                Exit Sub
            End If
        End If
        If mskNrAgenciaContaFGTS.Text = "" Then
            mskNrAgenciaContaFGTS.Text = "0"
        End If
        If mskNrAgenciaContaFGTS.Text <> "0" Then
            mskNrAgenciaContaFGTS.Description =
                LeituraAgencia(mskNrBancoContaFGTS.Text, mskNrAgenciaContaFGTS.Text)
            If mskNrAgenciaContaFGTS.Description = "" Then
                supSMsgBox("Agência não cadastrada.", vbExclamation)
                supVoltaCampo(mskNrAgenciaContaFGTS)
                Exit Sub
            End If
        End If
        If txtnrContaFGTS.Text = "" Then
            txtnrContaFGTS.Text = "0"
        End If
        ' IsDate6 returning True means a deactivation date is filled in; such a branch cannot also
        ' be marked as matrix.
        If IsDate6(mskdtDesativacao.Text) And chkFilialMatriz.Value = 1 Then
            supSMsgBox("Filial Desativada não pode ser informada como Filial Matriz. ", vbExclamation)
            supVoltaCampo(chkFilialMatriz)
            Exit Sub
        End If
        ' Marking this branch as matrix when it differs from locCdFilial asks for confirmation and
        ' requires an Empresa row. The Update has no WHERE, so every Empresa row gets this branch
        ' code. Declining aborts the whole save.
        If chkFilialMatriz.Value = 1 Then
            If Not locCdFilial = mskCdFilial.Text Then
                If supFMsgBox("Confirma a Nova Filial Matriz?", vbYesNo + vbQuestion, 0) = vbYes Then
                    locComando = "Select * from Empresa"
                    If Not supCreateRecordset(locComando, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbdmOpenDynaset, glbPlataforma) Then Exit Sub
                    If glbSnapShot.EOF Then
                        glbSnapShot.Close()
                        supSMsgBox("Cadastro empresa não gerado.", vbExclamation)
                        Exit Sub
                    Else
                        glbSnapShot.Close()
                        locComando = "Update Empresa Set CdFilial = " & Val(mskCdFilial.Text)
                        If Not supCreateRecordset(locComando, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbdmExecuteDirect, glbPlataforma) Then Exit Sub
                        ' Updating locCdFilial keeps a later save of the same branch from asking
                        ' again.
                        locCdFilial = mskCdFilial.Text
                    End If
                Else
                    Exit Sub
                End If
            End If
        End If
        ' A True result stops the save; only the cursor is reset here and no message is shown by
        ' this method.
        If eSocial_TemFichaFinanceira_FolhaPagamento_Filial(mskCdFilial.Text) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        ' eSocialValidaTela returns a control to focus, or Nothing when the eSocial fields pass;
        ' that control sits on tab 3, which is shown before focusing.
        Dim objCtrErro As Object = eSocialValidaTela()
        If Not objCtrErro Is Nothing Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            TrocaTab(ocxTab, 3)
            supVoltaCampo(objCtrErro)
            objCtrErro = Nothing
            Exit Sub
        End If
        ' Duplicate registration-sheet numbers only raise a warning; the save continues.
        If VerificaFichaRegistroDuplicada(mskCdFilial.Text) > 0 Then
            supSMsgBox("Existem números de ficha de registro utilizadas mais de uma vez.", vbInformation)
        End If
        ' An active branch cannot share its inscription number with another active branch. For
        ' example, saving branch 5 without a deactivation date is refused if branch 3 has the same
        ' NrInscricao and a null DT_DESATIVACAO.
        If Not IsDate6(mskdtDesativacao.Text) And Not mskCdFilial.Text = "" Then
            locComando = " SELECT 1 FROM FILIAL "
            locComando &= " WHERE DT_DESATIVACAO IS NULL "
            locComando &= "   AND NRINSCRICAO = " & Val(mskNrInscricao.Text)
            locComando &= "   AND CDFILIAL <> " & Val(mskCdFilial.Text)
            ' glbSnapShot is a shared recordset, so each query below closes it on every path
            ' before the next query reuses it.
            If Not supCreateRecordset(locComando, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbdmOpenDynaset, glbPlataforma) Then Exit Sub
            If glbSnapShot.EOF = False Then
                supSMsgBox("Existe Filial Ativa com esta inscrição, não é possível ativá-la.", vbExclamation)
                supVoltaCampo(mskdtDesativacao)
                glbSnapShot.Close()
                Exit Sub
            End If
            glbSnapShot.Close()
        End If
        ' A deactivation date is refused while any employee of this branch has no rescission date.
        If mskdtDesativacao.Text <> "" And mskCdFilial.Text <> "" Then
            locComando = "SELECT cdMatricula FROM Funcionario, Filial"
            locComando &= " Where Filial.cdFilial = FUNCIONARIO.cdFilial"
            locComando &= " and dtRescisao is null"
            locComando &= " and Funcionario.cdFilial = " & Val(mskCdFilial.Text)
            If Not supCreateRecordset(locComando, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbdmOpenDynaset, glbPlataforma) Then Exit Sub
            If Not glbSnapShot.EOF Then
                supSMsgBox("Existem funcionários ativos com esta Filial, não é possível desativá-la.", vbExclamation)
                supVoltaCampo(mskdtDesativacao)
                glbSnapShot.Close()
                Exit Sub
            End If
            glbSnapShot.Close()
        End If
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        Dim locAlterouUF As Boolean = False
        ' Authorization is checked before the transaction opens, so a refusal leaves nothing to
        ' roll back.
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub
        ' From here on, each failed statement calls supRollback. The branch, address and history
        ' changes are committed together at supCommitTrans or not at all.
        supBeginTrans()
        If LocInclui = True Then
            ' LocInclui picks INSERT or UPDATE. Values are appended below in the same order as
            ' this column list, so a new column needs its value at the matching position.
            locComando = "INSERT INTO Filial ("
            locComando &= "CdFilial, "
            locComando &= "NmFilial, "
            locComando &= "NaFilial, "
            locComando &= "InCentralizaRecFGTS, "
            locComando &= "NrInscricao, "
            locComando &= "DsComplemento, "
            locComando &= "cdPais, "
            locComando &= "cdUF, "
            locComando &= "CdMunicipio, "
            locComando &= "NrFone, "
            locComando &= "NrFoneFax, "
            locComando &= "Email, "
            locComando &= "NrInscricaoEstadual, "
            locComando &= "NrEndereco, "
            locComando &= "CdLogradouro, "
            locComando &= "NrSegmento, "
            locComando &= "InAtividadeRural, "
            locComando &= "nrCaixaPostal, "
            locComando &= "NrContaCorrente, "
            locComando &= "NrContaFGTS, "
            locComando &= "NrBancoContaCorrente, "
            locComando &= "NrAgenciaContaCorrente, "
            locComando &= "NrBancoContaFgts, "
            locComando &= "NrAgenciaContaFgts, "
            locComando &= "cdIndicadorMedia, "
            locComando &= "cdIndicadorSalario,"
            locComando &= "nrMesDataBaseReajuste,"
            locComando &= "nrFichaRegistroInicial,"
            locComando &= "regPt,"
            locComando &= "contApr,"
            locComando &= "nrProcJudAprendiz,"
            locComando &= "contEntEd,"
            locComando &= "contPCD,"
            locComando &= "nrProcJudPCD,"
            locComando &= "DT_DESATIVACAO)"
            locComando &= "VALUES ("
            locComando &= Val(mskCdFilial.Text)
            ' An empty name is stored as a single space. Text values pass through supDuplicaAspas
            ' and are wrapped in double quotes.
            If IsNull(txtNmFilial.Text) = True Or txtNmFilial.Text = "" Then
                locComando &= ", """ & supDuplicaAspas(" ") & """"
            Else
                locComando &= ", """ & supDuplicaAspas(txtNmFilial.Text) & """"
            End If
            If IsNull(txtNaFilial.Text) = True Or txtNaFilial.Text = "" Then
                locComando &= ", """ & supDuplicaAspas(" ") & """"
            Else
                locComando &= ", """ & supDuplicaAspas(txtNaFilial.Text) & """"
            End If
            ' Checkboxes are stored as "S" when checked and "N" otherwise.
            If chkInCentralizaRecFGTS.Value = 1 Then
                locComando &= ", ""S"""
            Else
                locComando &= ", ""N"""
            End If
            locComando &= ", " & Val(mskNrInscricao.Text)
            If IsNull(txtdsComplemento.Text) = True Or txtdsComplemento.Text = "" Then
                locComando &= ", """ & supDuplicaAspas(" ") & """"
            Else
                locComando &= ", """ & supDuplicaAspas(txtdsComplemento.Text) & """"
            End If
            ' Country, state and municipality are written as a set. Country and state come from
            ' the form fields used for the lookups, not from controls.
            If IsNull(txtCdMunicipio.Text) = True Or txtCdMunicipio.Text = "" Then
                locComando &= ",0"
                locComando &= ",0"
                locComando &= ",0"
            Else
                locComando &= ", " & LocCdPaisLogradouro
                locComando &= ", " & LocCdUFLogradouro
                locComando &= ", " & Val(txtCdMunicipio.Text)
            End If
            ' Phones are stored as quoted strings after TiraMascaraFone; a blank phone is stored
            ' as "0".
            If IsNull(txtNrTelefone.Text) = True Or txtNrTelefone.Text = "" Then
                locComando &= ", ""0"""
            Else
                locComando &= ", """ & TiraMascaraFone(txtNrTelefone.Text) & """"
            End If
            If IsNull(txtNrFoneFax.Text) = True Or txtNrFoneFax.Text = "" Then
                locComando &= ", ""0"""
            Else
                locComando &= ", """ & TiraMascaraFone(txtNrFoneFax.Text) & """"
            End If
            locComando &= ", "
            If IsNull(txtEmail.Text) = True Or txtEmail.Text = "" Then
                locComando &= """ """
            Else
                locComando &= """" & supDuplicaAspas(txtEmail.Text) & """"
            End If
            If IsNull(txtNrInscricaoEstadual.Text) = True Or txtNrInscricaoEstadual.Text = "" Then
                locComando &= ", "" """
            Else
                locComando &= ", """ & supDuplicaAspas(txtNrInscricaoEstadual.Text) & """"
            End If
            ' A blank house number is set to "0" in the control itself as well as in the SQL.
            If mskNrEndereco.Text = "" Then
                mskNrEndereco.Text = "0"
            End If
            locComando &= ", " & Val(mskNrEndereco.Text)
            ' Street code and segment are stored only with a positive street code; otherwise both
            ' are 0.
            If Val(mskCdLogradouro.Text) > 0 Then
                locComando &= ", " & Val(mskCdLogradouro.Text)
                locComando &= ", " & LocNrSegmento
            Else
                locComando &= ",0"
                locComando &= ",0"
            End If
            ' Any nonzero value of chkAtividadeRural, not only 1, is stored as "S".
            If Not chkAtividadeRural.Value = 0 Then
                locComando &= ", ""S"""
            Else
                locComando &= ", ""N"""
            End If
            locComando &= ", " & Val(msknrCaixaPostal.Text)
            locComando &= ", """ & supDuplicaAspas(txtnrContaCorrente.Text) & """"
            locComando &= ", """ & supDuplicaAspas(txtnrContaFGTS.Text) & """"
            locComando &= ", " & Val(mskNrBancoContaCor.Text)
            locComando &= ", " & Val(mskNrAgenciaContaCor.Text)
            locComando &= ", " & Val(mskNrBancoContaFGTS.Text)
            locComando &= ", " & Val(mskNrAgenciaContaFGTS.Text)
            locComando &= ", " & Val(mskcdIndicador.Text)
            locComando &= ", " & Val(mskcdIndicadorSlr.Text)
            locComando &= ", " & Val(msknrMesDataBaseReajuste.Text)
            locComando &= ", " & Val(MsknrRegistroFichaInicial.Text)
            ' For each combo, ListIndex -1 means nothing is selected and 0 is stored. Otherwise
            ' the selected item's ItemData code is stored, not its position.
            If cboRegPt.ListIndex = -1 Then
                locComando &= ", 0"
            Else
                locComando &= ", " & cboRegPt.ItemData(cboRegPt.ListIndex)
            End If
            ' The apprentice process number is read from the Tag of mskNrProcessoAprendiz, not
            ' from its Text, and is zeroed whenever no apprentice option is chosen; the PCD pair
            ' below follows the same rule.
            If cboContApr.ListIndex = -1 Then
                locComando &= ", 0"
                locComando &= ", 0"
            Else
                locComando &= ", " & cboContApr.ItemData(cboContApr.ListIndex)
                locComando &= ", " & Val(mskNrProcessoAprendiz.Tag)
            End If
            If cboContEntEd.ListIndex = -1 Then
                locComando &= ", 0"
            Else
                locComando &= ", " & cboContEntEd.ItemData(cboContEntEd.ListIndex)
            End If
            If cboContPCD.ListIndex = -1 Then
                locComando &= ",0 "
                locComando &= ",0 "
            Else
                locComando &= ", " & cboContPCD.ItemData(cboContPCD.ListIndex)
                locComando &= ", " & Val(mskNrProcessoDeficiente.Tag)
            End If
            ' A filled date is written as a #mm/dd/yyyy# literal whatever the display format;
            ' otherwise the column is set to Null.
            If Not IsDate6(mskdtDesativacao.Text) Then
                locComando &= ", Null"
            Else
                locComando &= ", #" & Format6(mskdtDesativacao.Text, "mm/dd/yyyy", 0, 0) & "#"
            End If
            locComando &= ")"
        Else
            ' Only a matrix branch whose UF changed triggers the TCE warning. The comparison
            ' ignores case, so "sp" against "SP" is not a change.
            If chkFilialMatriz.Checked Then
                If (String.IsNullOrEmpty(ufFilialAtual) = False) And (String.Equals(ufFilialAtual, ufFilialAnterior, StringComparison.InvariantCultureIgnoreCase) = False) Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    ' vbDefaultButton2 makes No the default answer. Both refusal paths roll back
                    ' the transaction opened above and exit with nothing written.
                    If supFMsgBox($"A UF da filial foi alterada de {ufFilialAnterior.ToUpper()} para {ufFilialAtual.ToUpper()}.{vbCrLf}{vbCrLf}Esta alteração implicará na exclusão de todas as tabelas do TCE da UF '{ufFilialAnterior.ToUpper()}' e criação das tabelas do TCE para a UF '{ufFilialAtual.ToUpper()}', sendo que este processo só poderá ser revertido através de backup.{vbCrLf}{vbCrLf}Confirma alteração da UF?", vbYesNo + vbQuestion + vbDefaultButton2, 0) = vbYes Then
                        If supFMsgBox("Foi efetuado o backup da Base de Dados?", vbYesNo + vbQuestion + vbDefaultButton2, 0) = vbNo Then
                            supRollback()
                            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                            Exit Sub
                        End If
                        ' This flag makes the method close the application after the commit
                        ' instead of clearing the form.
                        locAlterouUF = True
                    Else
                        supRollback()
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If
                End If
            End If
            ' The UPDATE sets the same fields, with the same defaults, as the INSERT above; a new
            ' field must be added to both.
            locComando = "UPDATE Filial SET "
            If IsNull(txtNmFilial.Text) = True Or txtNmFilial.Text = "" Then
                locComando &= "NmFilial = """ & supDuplicaAspas(" ") & """"
            Else
                locComando &= "NmFilial = """ & supDuplicaAspas(txtNmFilial.Text) & """"
            End If
            If IsNull(txtNaFilial.Text) = True Or txtNaFilial.Text = "" Then
                locComando &= ", NaFilial = """ & supDuplicaAspas(" ") & """"
            Else
                locComando &= ", NaFilial = """ & supDuplicaAspas(txtNaFilial.Text) & """"
            End If
            If chkInCentralizaRecFGTS.Value = 1 Then
                locComando &= ", InCentralizaRecFGTS = ""S"""
            Else
                locComando &= ", InCentralizaRecFGTS = ""N"""
            End If
            locComando &= ", NrInscricao = " & Val(mskNrInscricao.Text)
            If IsNull(txtdsComplemento.Text) = True Or txtdsComplemento.Text = "" Then
                locComando &= ", DsComplemento = """ & supDuplicaAspas(" ") & """"
            Else
                locComando &= ", DsComplemento = """ & supDuplicaAspas(txtdsComplemento.Text) & """"
            End If
            If IsNull(txtCdMunicipio.Text) = True Or txtCdMunicipio.Text = "" Then
                locComando &= ", cdPais = 0"
                locComando &= ", cdUF = 0"
                locComando &= ", CdMunicipio = 0"
            Else
                locComando &= ", cdPais = " & LocCdPaisLogradouro
                locComando &= ", cdUF = " & LocCdUFLogradouro
                locComando &= ", CdMunicipio = " & Val(txtCdMunicipio.Text)
            End If
            If IsNull(txtNrTelefone.Text) = True Or txtNrTelefone.Text = "" Then
                locComando &= ", NrFone = ""0"""
            Else
                locComando &= ", NrFone = """ & TiraMascaraFone(txtNrTelefone.Text) & """"
            End If
            If IsNull(txtNrFoneFax.Text) = True Or txtNrFoneFax.Text = "" Then
                locComando &= ", NrFoneFax = ""0"""
            Else
                locComando &= ", NrFoneFax = """ & TiraMascaraFone(txtNrFoneFax.Text) & """"
            End If
            locComando &= ", Email = "
            If IsNull(txtEmail.Text) = True Or txtEmail.Text = "" Then
                locComando &= """" & supDuplicaAspas(" ") & """"
            Else
                locComando &= """" & supDuplicaAspas(txtEmail.Text) & """"
            End If
            If IsNull(txtNrInscricaoEstadual.Text) = True Or txtNrInscricaoEstadual.Text = "" Then
                locComando &= ", NrInscricaoEstadual = """ & supDuplicaAspas(" ") & """"
            Else
                locComando &= ", NrInscricaoEstadual = """ & supDuplicaAspas(txtNrInscricaoEstadual.Text) & """"
            End If
            If mskNrEndereco.Text = "" Then
                mskNrEndereco.Text = "0"
            End If
            locComando &= ", NrEndereco = " & Val(mskNrEndereco.Text)
            If Val(mskCdLogradouro.Text) > 0 Then
                locComando &= ", CdLogradouro = " & Val(mskCdLogradouro.Text)
                locComando &= ", NrSegmento = " & LocNrSegmento
            Else
                locComando &= ", CdLogradouro = 0"
                locComando &= ", NrSegmento = 0"
            End If
            If Not chkAtividadeRural.Value = 0 Then
                locComando &= ", InAtividadeRural = ""S"""
            Else
                locComando &= ", InAtividadeRural = ""N"""
            End If
            locComando &= ", nrCaixaPostal = " & Val(msknrCaixaPostal.Text)
            locComando &= ", NrContaCorrente = """ & supDuplicaAspas(txtnrContaCorrente.Text) & """"
            locComando &= ", NrContaFGTS = """ & supDuplicaAspas(txtnrContaFGTS.Text) & """"
            locComando &= ", NrBancoContaCorrente = " & Val(mskNrBancoContaCor.Text)
            locComando &= ", NrAgenciaContaCorrente = " & Val(mskNrAgenciaContaCor.Text)
            locComando &= ", NrBancoContaFgts = " & Val(mskNrBancoContaFGTS.Text)
            locComando &= ", NrAgenciaContaFgts = " & Val(mskNrAgenciaContaFGTS.Text)
            locComando &= ", cdIndicadorMedia = " & Val(mskcdIndicador.Text)
            locComando &= ", cdIndicadorSalario = " & Val(mskcdIndicadorSlr.Text)
            locComando &= ", nrMesDataBaseReajuste = " & Val(msknrMesDataBaseReajuste.Text)
            locComando &= ", nrFichaRegistroInicial = " & Val(MsknrRegistroFichaInicial.Text)
            If cboRegPt.ListIndex = -1 Then
                locComando &= ",regPt = 0"
            Else
                locComando &= ",regPt = " & cboRegPt.ItemData(cboRegPt.ListIndex)
            End If
            If cboContApr.ListIndex = -1 Then
                locComando &= ",contApr = 0"
                locComando &= ",nrProcJudAprendiz = 0"
            Else
                locComando &= ",contApr = " & cboContApr.ItemData(cboContApr.ListIndex)
                locComando &= ",nrProcJudAprendiz = " & Val(mskNrProcessoAprendiz.Tag)
            End If
            If cboContEntEd.ListIndex = -1 Then
                locComando &= ",contEntEd = 0"
            Else
                locComando &= ",contEntEd = " & cboContEntEd.ItemData(cboContEntEd.ListIndex)
            End If
            If cboContPCD.ListIndex = -1 Then
                locComando &= ",contPCD = 0"
                locComando &= ",nrProcJudPCD = 0"
            Else
                locComando &= ",contPCD = " & cboContPCD.ItemData(cboContPCD.ListIndex)
                locComando &= ",nrProcJudPCD = " & Val(mskNrProcessoDeficiente.Tag)
            End If
            If Not IsDate6(mskdtDesativacao.Text) Then
                locComando &= ", DT_DESATIVACAO = NULL"
            Else
                locComando &= ", DT_DESATIVACAO = #" & Format6(mskdtDesativacao.Text, "mm/dd/yyyy", 0, 0) & "#"
            End If
            ' Rows are matched by branch code; the code itself is never changed here.
            locComando &= " WHERE CdFilial = " & Val(mskCdFilial.Text)
        End If
        ' A failed main statement rolls back and falls through to Fim_Grava, which clears the
        ' form.
        If Not supCreateRecordset(locComando, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbdmExecuteDirect, glbPlataforma) Then
            supRollback()
        Else
            ' The address row is always deleted and added again only when there is no coded
            ' street, so a branch with a street code has no EnderecoFilial row.
            locComando = "Delete from EnderecoFilial where CdFilial = " & Val(mskCdFilial.Text)
            If Not supCreateRecordset(locComando, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbdmExecuteDirect, glbPlataforma) Then
                supRollback()
            Else
                If mskCdLogradouro.Text = "0" Then
                    locComando = "INSERT INTO EnderecoFilial ("
                    locComando &= "CdFilial, "
                    locComando &= "DsEndereco, "
                    locComando &= "CdBairro, "
                    locComando &= "CdCep) "
                    locComando &= "VALUES ("
                    locComando &= Val(mskCdFilial.Text)
                    locComando &= ", """ & supDuplicaAspas(txtDsEndereco.Text) & """"
                    locComando &= ", " & Val(MskCdBairro.Text)
                    locComando &= ", " & Val(mskCdCep.Text)
                    locComando &= ")"
                    If Not supCreateRecordset(locComando, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbdmExecuteDirect, glbPlataforma) Then
                        supRollback()
                        GoTo Fim_Grava
                    End If
                End If
                'Aqui serão criados os históricos.
                If LocCdIndicadorSalario <> Val(mskcdIndicadorSlr.Text) Then
                    locComando = "Select top 1 HistoricoSalarial.* from Funcionario, HistoricoSalarial "
                    locComando &= " where cdFilial =" & Val(mskCdFilial.Text)
                    locComando &= " and (dtRescisao is null"
                    locComando &= " or dtRescisao >=#" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)"
                    locComando &= " and HistoricoSalarial.cdMatricula = Funcionario.cdMatricula"
                    locComando &= " and HistoricoSalarial.sqContrato = Funcionario.sqContrato"
                    locComando &= " order by DtHistorico Desc"
                    ' The loop uses snpWork so the inner queries can reuse glbSnapShot without
                    ' disturbing the row position being walked.
                    If Not supCreateRecordset(locComando, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbdmOpenDynaset, glbPlataforma, snpWork) Then
                        supRollback()
                        GoTo Fim_Grava
                    End If
                    InstanciaProgressoCria("Aguarde...", 0, False, "Atualizando Histórico", "", "", "", False)
                    locReadCount = 0
                    Do While Not snpWork.EOF
                        locReadCount = locReadCount + 1
                        ' Only rows with a positive salary are touched. The fixed-movement item
                        ' code depends on inMovtoFuncao, and the newest movement is read first, so
                        ' it alone decides.
                        If snpWork("vlSalario").Value > 0 Then
                            locComando = "Select * from MovimentoFixo"
                            locComando = locComando & " where cdMatricula =" & snpWork("cdMatricula").Value
                            locComando = locComando & " and   sqContrato  =" & snpWork("Sqcontrato").Value
                            If snpWork("inMovtoFuncao").Value Then
                                locComando = locComando & " and   cdVerba     = 1280"
                            Else
                                locComando = locComando & " and   cdVerba     = 1003"
                            End If
                            locComando = locComando & " order by  DtInicioMovto Desc"
                            If Not supCreateRecordset(locComando, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbdmOpenDynaset, glbPlataforma) Then
                                supRollback()
                                GoTo Fim_Grava
                            End If
                            If Not glbSnapShot.EOF Then
                                ' A suspension flag of "I" skips the update. Jumping to Proximo
                                ' still closes glbSnapShot.
                                If glbSnapShot("inSuspenso").Value = "I" Then GoTo Proximo
                                ' The history row is matched on registration, contract, history
                                ' date, position and simulation flag, all taken from the row being
                                ' read.
                                locComando = "update HistoricoSalarial"
                                locComando = locComando & " set cdIndicadorSalarioFixo =" & Val(mskcdIndicadorSlr.Text)
                                locComando = locComando & " where cdMatricula =" & snpWork("cdMatricula").Value
                                locComando = locComando & " and    sqContrato =" & snpWork("Sqcontrato").Value
                                locComando = locComando & " and    dtHistorico =#" & Format6(snpWork("DtHistorico").Value, "mm/dd/yyyy", 0, 0) & "#"
                                locComando = locComando & " and    cdCargo =" & snpWork("cdCargo").Value
                                locComando = locComando & " and    inSimulado =" & snpWork("inSimulado").Value
                                If Not supCreateRecordset(locComando, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbdmExecuteDirect, glbPlataforma) Then
                                    supRollback()
                                    GoTo Fim_Grava
                                End If
                            End If
Proximo:
                            glbSnapShot.Close()
                        End If
                        ' The progress text counts rows read. For example, the third of ten rows
                        ' shows "Atualizando Histórico 3 de 10".
                        InstanciaProgressoCria("Aguarde...", 0, False, "Atualizando Histórico " & locReadCount & " de " & snpWork.RecordCount, "", "", "", False)
                        snpWork.MoveNext()
                    Loop
                    InstanciaProgressoDestroi()
                    snpWork.Close()
                End If
                ' The log entry is, for example, "INC FILIAL-CdFilial:12" for a new branch 12 and
                ' "ALT ..." for an edit.
                supLogAtualizacao(sbbButtonBar.Menu, (If(LocInclui = True, "INC", "ALT") & " FILIAL" & "-" & "CdFilial" & ":" & mskCdFilial.Text))
                ' The educational-entity write runs inside the transaction; a False result rolls
                ' back everything saved above.
                If eSocial_GravaEntidadeEducativa() = False Then
                    supRollback()
                    GoTo Fim_Grava
                End If
                ' The TCE trigger receives the branch code through its parameter object before
                ' Gravar runs.
                locParametrosTCE.FieldByName("cdFilial").Value = Val(mskCdFilial.Text)
                locFactoryTriggerTCE.Gravar(True, locParametrosTCE)
                DeletaFiltroResultadoCod(0, 0, 25)
                ' Steps after the commit, such as the log and the eSocial queue, cannot undo the
                ' saved branch if they fail.
                supCommitTrans()
                eSocial_LogParametrosCalculo_Grava("Cadastro de Filial", If(LocInclui = True, "INC", "ALT") & " FILIAL" & " - " & "CdFilial: " & mskCdFilial.Text & ", NomeFilial: " & txtNmFilial.Text)
                'eSocial
                If eSocial_ValidaEmpresaAgrupadora() Then
                    EnviarParaFilaEsocial_S1000()
                End If
                ' A new branch queues S-1005, gated by the same check, and always queues S-1020
                ' with Incluir. Either the deactivation date or the fixed 12/30/1899 literal is
                ' passed, depending on whether the date field is blank.
                If LocInclui = True Then
                    If mskdtDesativacao.Text = "" Then
                        If eSocial_ValidaEmpresaAgrupadora() Then
                            EnviarParaFilaEsocial_S1005(CRUD.Incluir, Val(mskCdFilial.Text), 0, "", #12/30/1899#)
                        End If
                        EnviarParaFilaEsocial_S1020(CRUD.Incluir, Val(mskCdFilial.Text), "", #12/30/1899#)
                    Else
                        Dim dtDesativacao As Date
                        ' The text is reformatted to yyyy-mm-dd before CDate6 so the conversion
                        ' does not depend on the display order of day and month.
                        dtDesativacao = CDate6(Format6(mskdtDesativacao.Text, "yyyy-mm-dd", 0, 0))
                        If eSocial_ValidaEmpresaAgrupadora() Then
                            EnviarParaFilaEsocial_S1005(CRUD.Incluir, Val(mskCdFilial.Text), 0, "", dtDesativacao)
                        End If
                        EnviarParaFilaEsocial_S1020(CRUD.Incluir, Val(mskCdFilial.Text), "", dtDesativacao)
                    End If
                Else
                    ' An edited branch queues the same events with Alterar, again passing the
                    ' deactivation date or the fixed literal.
                    If mskdtDesativacao.Text = "" Then
                        If mskdtDesativacao.Text <> glfdtDesativacaoAnt Then
                            If eSocial_ValidaEmpresaAgrupadora() Then
                                EnviarParaFilaEsocial_S1005(CRUD.Alterar, Val(mskCdFilial.Text), 0, "", #12/30/1899#)
                            End If
                            EnviarParaFilaEsocial_S1020(CRUD.Alterar, Val(mskCdFilial.Text), "", #12/30/1899#)
                        Else
                            If eSocial_ValidaEmpresaAgrupadora() Then
                                EnviarParaFilaEsocial_S1005(CRUD.Alterar, Val(mskCdFilial.Text), 0, "", #12/30/1899#)
                            End If
                            EnviarParaFilaEsocial_S1020(CRUD.Alterar, Val(mskCdFilial.Text), "", #12/30/1899#)
                        End If
                    Else
                        Dim dtDesativacao As Date
                        dtDesativacao = CDate6(Format6(mskdtDesativacao.Text, "yyyy-mm-dd", 0, 0))
                        If eSocial_ValidaEmpresaAgrupadora() Then
                            EnviarParaFilaEsocial_S1005(CRUD.Alterar, Val(mskCdFilial.Text), 0, "", dtDesativacao)
                        End If
                        EnviarParaFilaEsocial_S1020(CRUD.Alterar, Val(mskCdFilial.Text), "", dtDesativacao)
                    End If
                End If
                ' After a matrix UF change the save button is disabled so nothing else is written
                ' before the application ends.
                If locAlterouUF Then
                    sbbButtonBar.Buttons("Grava").Enabled = False
                    supSMsgBox("A UF da Filial Matriz foi alterada." &
                               vbCrLf &
                               vbCrLf &
                               "O sistema deve ser reiniciado para efetuar as alterações referentes as tabelas do TCE." &
                               vbCrLf &
                               vbCrLf &
                               "O sistema será finalizado.", vbExclamation)
                    Call ApplicationExit6()
                Else
                    ' The normal path clears the form and calls sequencia to prepare the next
                    ' entry.
                    Call Limpa_Form()
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Call sequencia()
                End If
                Exit Sub
            End If
        End If
' Fim_Grava is reached after a rollback and clears the form, discarding what was typed.
Fim_Grava:
        Call Limpa_Form()
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
' supVerificaErro decides the outcome. Case 1 runs the failing statement again through Resume,
' case 2 clears the form, and any other result just leaves, keeping the form contents.
Trata_Erro:
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call Limpa_Form()
                Exit Sub
            Case Else
                Exit Sub
        End Select
    End Sub
End Class
