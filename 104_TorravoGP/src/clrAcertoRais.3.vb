' Drives a screen that edits an employee's yearly records. It keeps two month grids inside the
' employment period, runs employee searches by registration or by name, and opens lookup lists for
' coded fields. Most lookups follow one pattern: fill the shared glb* settings (title, table,
' columns, return column, SQL, and either a database name or an ODBC connect string chosen by
' glbPlataforma), call supConsultaTabela, then read glbItemSelect, where an empty value means
' nothing was picked. The grid handlers need locDtInicioTrab and locdtFimTrab to hold text that
' CDate can parse, and each handler sends any exception to supTrataErro.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN
Imports SULibrary


Partial Public Class clrAcertoRais
	Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Set only in msktpDesligamento_ButtonClick, where it keeps the picked cdDesligamento; the
    ''' field itself ends up showing the cdRais code instead.
    ''' </summary>
    Dim locDlgSis As Object

    ''' <summary>
    ''' Only the two grids' RowChange handlers are bound with Handles here; the other Public Subs
    ''' carry no Handles clause.
    ''' </summary>
    Public WithEvents picPrincipal As SUControls.ISUSSTab
    Public WithEvents tgrnrCampo As SUControls.ISUGrid
    Public WithEvents trgHoras As SUControls.ISUGrid
    Public WithEvents txtCdMatricula As SUControls.ISUMask
    Public WithEvents txtCGC As SUControls.ISUMask
    Public WithEvents msknrPrefixo As SUControls.ISUMask
    Public WithEvents txtNmFuncionario As SUControls.ISUMask
    Public WithEvents panImpressao As SUControls.ISUPictureBox
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents mskAnoBase As SUControls.ISUMask
    Public WithEvents mskcdCboCargo As SUControls.ISUMask
    Public WithEvents mskCdGrupoCboCargo As SUControls.ISUMask
    Public WithEvents mskcdVinculoRais As SUControls.ISUMask
    Public WithEvents msktpDesligamento As SUControls.ISUMask
    Public WithEvents mskcdMotivo1 As SUControls.ISUMask
    Public WithEvents mskcdMotivo2 As SUControls.ISUMask
    Public WithEvents mskcdMotivo3 As SUControls.ISUMask
    Public WithEvents mskcdNacionalidade As SUControls.ISUMask
    Public WithEvents msktpAdmissao As SUControls.ISUMask

    ''' <summary>
    ''' Puts the cursor on the row whose index equals the start month, e.g. a start date in March
    ''' gives row 3. There is no empty check here, so an empty start date makes CDate throw and the
    ''' Catch handles it.
    ''' </summary>
    Public Sub tgrnrCampo_Enter()

        Try

            tgrnrCampo.RowIndex = Month(CDate(locDtInicioTrab))

        Catch excpErro As Exception
            supTrataErro(Err(), Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Keeps the row within the months worked. Example with a start in March and an end in
    ''' September: row 12 goes back to row 9, row 10 or 11 opens the additional values, and row 2
    ''' moves up to row 3. When the end month is December, row 12 fails the first test and is kept.
    ''' </summary>
    Public Sub tgrnrCampo_RowChange() Handles tgrnrCampo.RowChange

        Try

            'Tratamento para SE for o mes 13 (acumulado), ir pra ele (12 mes)
            If tgrnrCampo.RowIndex = 12 AndAlso tgrnrCampo.RowIndex > Month(CDate(locdtFimTrab)) Then
                tgrnrCampo.RowIndex = Month(CDate(locdtFimTrab))
            ElseIf tgrnrCampo.RowIndex > Month(CDate(locdtFimTrab)) Then 'valores ao dar enter no ultimo mes
                cmdValoresAdic_Click()
            ElseIf tgrnrCampo.RowIndex < Month(CDate(locDtInicioTrab)) Then
                tgrnrCampo.RowIndex = Month(CDate(locDtInicioTrab))
            End If


        Catch excpErro As Exception
            supTrataErro(Err(), Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Same positioning as tgrnrCampo_Enter, but when the start date is empty the row is left where
    ''' it was.
    ''' </summary>
    Public Sub trgHoras_Enter()

        Try

            If locDtInicioTrab <> "" Then
                trgHoras.RowIndex = Month(CDate(locDtInicioTrab))
            End If

        Catch excpErro As Exception

            supTrataErro(Err(), Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Mirrors tgrnrCampo_RowChange with the same limits; the only difference is that moving past
    ''' the end month opens cmdValores_Click rather than cmdValoresAdic_Click.
    ''' </summary>
    Public Sub trgHoras_RowChange() Handles trgHoras.RowChange

        Try


            If trgHoras.RowIndex = 12 AndAlso trgHoras.RowIndex > Month(CDate(locdtFimTrab)) Then
                trgHoras.RowIndex = Month(CDate(locdtFimTrab))
            ElseIf trgHoras.RowIndex > Month(CDate(locdtFimTrab)) Then
                cmdValores_Click()
            ElseIf trgHoras.RowIndex < Month(CDate(locDtInicioTrab)) Then
                trgHoras.RowIndex = Month(CDate(locDtInicioTrab))
            End If

        Catch excpErro As Exception

            supTrataErro(Err(), Nothing)

        End Try


    End Sub

    Public Sub txtCdMatricula_ButtonClick()

        Try

            ' Clears every key first, so a failed or cancelled search never leaves the previous
            ' employee's values in place.
            locNrCGC = 0
            locNrPrefixo = 0

            glbCdMatricula = ""
            glbSqContrato = 0
            GlbDarExitSub = ""

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' The result comes back through glbItemSelect, and an empty value means no choice was
            ' made.
            Relacionar_Rais_Por_Matricula()

            If glbItemSelect <> "" Then
                ' Reads the selection in a fixed order: CGC, prefix, then registration.
                ' glbItemSelect itself then supplies the contract sequence. Changing the order of
                ' these calls would put values in the wrong fields.
                locNrCGC = supRetiraRetorno()
                locNrPrefixo = supRetiraRetorno()
                glbCdMatricula = supRetiraRetorno()
                glbSqContrato = glbItemSelect
                GlbDarExitSub = ""

                SelecaoFuncionario.CarregarFuncionario(glbCdMatricula, glbSqContrato)

            Else

                locNrCGC = 0
                locNrPrefixo = 0
                glbCdMatricula = ""
                glbSqContrato = 0
                glbnmFuncionario = ""
                ' "S" tells later code that no employee was chosen; a successful pick leaves the
                ' flag empty.
                GlbDarExitSub = "S"

            End If

            ' With no selection both fields show 0.
            txtCGC.Text = locNrCGC
            msknrPrefixo.Text = locNrPrefixo

        Catch excpErro As Exception

            supTrataErro(Err(), Nothing)

        End Try

    End Sub

    Public Sub txtNmFuncionario_ButtonClick()

        Try

            DoEvents6()

            ' The typed name is the search input for Relacionar_Rais_Por_Nome, which fills the
            ' person, registration and contract globals cleared just below.
            glbnmFuncionario = txtNmFuncionario.Text
            glbCdPessoa = 0
            locNrCGC = 0
            locNrPrefixo = 0
            glbCdMatricula = ""
            glbSqContrato = 0
            GlbDarExitSub = ""


            Relacionar_Rais_Por_Nome()

            ' The employee is loaded only when the search left the exit flag empty.
            If GlbDarExitSub = "" Then

                SelecaoFuncionario.CarregarFuncionario(CInt(glbCdPessoa), glbCdMatricula, glbSqContrato)

            End If

        Catch excpErro As Exception

            supTrataErro(Err(), Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Closes the print panel and restores the main panel and the print button. It then uses
    ''' LocControle to send the user back to where they were.
    ''' </summary>
    Public Sub cmdCancela_Click()

        Try

            DesProtegeChave()

            picPrincipal.Visible = True
            picPrincipal.Enabled = True
            panImpressao.Visible = False
            sbbButtonBar.Buttons.Item("Imprime").Enabled = True

            'Deve-te voltar o campo
            If LocControle <> "" Then

                ' "2" reopens the values entry and "3" the additional values entry. A control name
                ' puts focus back on that field, and any other value only restores the panels.
                If LocControle = "2" Then
                    cmdValores_Click()
                ElseIf LocControle = "3" Then
                    cmdValoresAdic_Click()
                ElseIf LocControle = "mskAnoBase" Then
                    supVoltaCampo(mskAnoBase)
                ElseIf LocControle = "txtCdMatricula" Then
                    supVoltaCampo(txtCdMatricula)
                End If


            End If

            DoEvents6()


        Catch excpErro As Exception

            supTrataErro(Err(), Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' The base year picks the code set. After 2002 the list reads CboCargo from the company
    ''' database, filtered by Val of the group field, so an empty group gives 0. For 2002 or earlier
    ''' it reads CboCargo94 from the glbDatabase source and compares the group as quoted text with
    ''' single quotes doubled.
    ''' </summary>
    Public Sub mskcdCboCargo_ButtonClick()

        Try

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            glbTituloConsulta = "Código do CBO"
            If locAnoBase > 2002 Then
                glbNomeTabela = "CboCargo"

            Else
                glbNomeTabela = "CboCargo94"

            End If

            glbCampo = "@CdCboCargo DsCboCargo"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "CdCboCargo"

            If locAnoBase > 2002 Then
                glbSQL = "SELECT * FROM CboCargo WHERE CdGrupoCboCargo = " & Val(mskCdGrupoCboCargo.Text) & "  Order by cdCboCargo"

                ' The unused one of the database name and the connect string is blanked, so only
                ' one connection setting applies.
                If glbPlataforma = 1 Then
                    glbConnect = ""
                    glbNomeDatabase = glbDataBaseEmpresa.Name
                Else
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                End If

            Else
                glbSQL = "SELECT * FROM CboCargo94 WHERE CdGrupoCboCargo = '" & Replace(mskCdGrupoCboCargo.Text, "'", "''") & "' Order by cdCboCargo"

                If glbPlataforma = 1 Then
                    glbConnect = ""
                    glbNomeDatabase = glbDatabase.Name
                Else
                    glbNomeDatabase = ""
                    glbConnect = glbDataBaseODBC.Connect
                End If

            End If

            supConsultaTabela("", Nothing)

            ' Exit Sub on an empty pick still runs Finally, so the mouse pointer is always put
            ' back.
            If glbItemSelect <> "" Then
                mskcdCboCargo.Text = glbItemSelect
            Else
                supVoltaCampo(mskcdCboCargo)
                Exit Sub
            End If

            If mskcdCboCargo.Text = "" Then
                supVoltaCampo(mskcdCboCargo)
            Else

                ' The description is looked up for the group and code pair, and focus then moves
                ' on to the link field.
                mskcdCboCargo.Description = ProcuraCboCargo(mskCdGrupoCboCargo.Text, mskcdCboCargo.Text)
                supVoltaCampo(mskcdVinculoRais)
            End If


        Catch excpErro As Exception

            supTrataErro(Err(), Nothing)

        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault

        End Try

    End Sub

    ''' <summary>
    ''' Lists dismissal types sorted by cdRais, highest first, and returns cdDesligamento.
    ''' </summary>
    Public Sub msktpDesligamento_ButtonClick()

        Try

            DoEvents6()

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            glbTituloConsulta = "Tipo de Desligamento"
            glbNomeTabela = "TipoDesligamento"
            glbCampo = "cdRais cdDesligamento @dsDesligamento"
            glbNomeColunas = "[Código RAIS] [Código] [Descrição]"
            glbTamanhoColunas = "14 8 40"
            glbRetorno = "cdDesligamento"

            glbSQL = "Select cdRais, cdDesligamento, dsDesligamento "
            glbSQL = glbSQL & "from TipoDesligamento "
            glbSQL = glbSQL & "   order by cdRais DESC"

            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then

                Dim lcdDesligamento As Short

                ' With Option Strict Off the selected text is converted to Short here, so a
                ' non-numeric value would throw into the Catch.
                lcdDesligamento = glbItemSelect

                locDlgSis = lcdDesligamento

                ' The description comes from the picked cdDesligamento. The variable is then
                ' overwritten with the matching cdRais, which goes into locDlgRais and into the
                ' field text.
                msktpDesligamento.Description = BuscaDescricao("TipoDesligamento", lcdDesligamento, "cdDesligamento", "dsDesligamento", "")
                lcdDesligamento = BuscaDescricao("TipoDesligamento", lcdDesligamento, "cdDesligamento", "cdRais", "")
                locDlgRais = lcdDesligamento
                msktpDesligamento.Text = lcdDesligamento

                supVoltaCampo(msktpDesligamento)
            Else
                supVoltaCampo(msktpDesligamento)
            End If


        Catch excpErro As Exception

            supTrataErro(Err(), Nothing)

        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault

        End Try

    End Sub

    ''' <summary>
    ''' Lists CBO groups from GrupoCboCargo after 2002 and from GrupoCboCargo94 otherwise, using the
    ''' same database switch as mskcdCboCargo_ButtonClick.
    ''' </summary>
    Public Sub mskCdGrupoCboCargo_ButtonClick()

        Try

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            glbTituloConsulta = "Grupo CBO"
            If locAnoBase > 2002 Then
                glbNomeTabela = "GrupoCboCargo"
            Else
                glbNomeTabela = "GrupoCboCargo94"
            End If
            glbCampo = "@CdGrupoCboCargo DsGrupoCboCargo"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "CdGrupoCboCargo"

            ' Cleared so that no query left in the shared global by an earlier lookup is reused
            ' here.
            glbSQL = ""

            If locAnoBase > 2002 Then

                If glbPlataforma = 1 Then
                    glbConnect = ""
                    glbNomeDatabase = glbDataBaseEmpresa.Name
                Else
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                End If

            Else

                If glbPlataforma = 1 Then
                    glbConnect = ""
                    glbNomeDatabase = glbDatabase.Name
                Else
                    glbNomeDatabase = ""
                    glbConnect = glbDataBaseODBC.Connect
                End If

            End If

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskCdGrupoCboCargo.Text = glbItemSelect
            Else
                supVoltaCampo(mskCdGrupoCboCargo)
                Exit Sub
            End If

            If mskCdGrupoCboCargo.Text = "" Then
                supVoltaCampo(mskCdGrupoCboCargo)
            Else
                mskCdGrupoCboCargo.Description = ProcuraGrupoCboCargo(mskCdGrupoCboCargo.Text)
                ' After a group is chosen, focus moves to the CBO code field, whose list is
                ' filtered by this group.
                supVoltaCampo(mskcdCboCargo)
            End If


        Catch excpErro As Exception

            supTrataErro(Err(), Nothing)

        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault

        End Try

    End Sub

    ''' <summary>
    ''' Joins MotivoAfastamento to MotivoAfastamentoIntervalo on cdAfastamento and returns the
    ''' interval's cdRais, not cdAfastamento.
    ''' </summary>
    Public Sub mskcdMotivo1_ButtonClick()

        Try

            DoEvents6()

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            glbTituloConsulta = "Motivo do Afastamento"
            glbNomeTabela = "MotivoAfastamento"
            glbCampo = "MotivoAfastamentoIntervalo.cdRais MotivoAfastamento.cdAfastamento @MotivoAfastamento.dsAfastamento"
            glbNomeColunas = "[Código RAIS] [Código] [Descrição]"
            glbRetorno = "cdRais"

            glbSQL = "Select MotivoAfastamento.cdAfastamento,MotivoAfastamento.dsAfastamento,MotivoAfastamentoIntervalo.cdRais"
            glbSQL = glbSQL & " from MotivoAfastamento,MotivoAfastamentoIntervalo"
            glbSQL = glbSQL & " Where MotivoAfastamento.cdAfastamento = MotivoAfastamentoIntervalo.cdAfastamento"

            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskcdMotivo1.Text = glbItemSelect
                supVoltaCampo(mskcdMotivo1)
                ' Only a real pick advances with a TAB after focus returns to the field; a cancel
                ' just leaves the cursor in it.
                SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskcdMotivo1)
            End If


        Catch excpErro As Exception

            supTrataErro(Err(), Nothing)

        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault

        End Try

    End Sub

    ''' <summary>
    ''' Same lookup as mskcdMotivo1_ButtonClick, writing into the second reason field.
    ''' </summary>
    Public Sub mskcdMotivo2_ButtonClick()

        Try

            DoEvents6()

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            glbTituloConsulta = "Motivo do Afastamento"
            glbNomeTabela = "MotivoAfastamento"
            glbCampo = "MotivoAfastamentoIntervalo.cdRais MotivoAfastamento.cdAfastamento @MotivoAfastamento.dsAfastamento"
            glbNomeColunas = "[Código RAIS] [Código] [Descrição]"
            glbRetorno = "cdRais"

            glbSQL = "Select MotivoAfastamento.cdAfastamento,MotivoAfastamento.dsAfastamento,MotivoAfastamentoIntervalo.cdRais"
            glbSQL = glbSQL & " from MotivoAfastamento,MotivoAfastamentoIntervalo"
            glbSQL = glbSQL & " Where MotivoAfastamento.cdAfastamento = MotivoAfastamentoIntervalo.cdAfastamento"

            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskcdMotivo2.Text = glbItemSelect
                supVoltaCampo(mskcdMotivo2)
                SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskcdMotivo2)
            End If


        Catch excpErro As Exception

            supTrataErro(Err(), Nothing)

        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault

        End Try

    End Sub

    ''' <summary>
    ''' Same lookup as mskcdMotivo1_ButtonClick, writing into the third reason field.
    ''' </summary>
    Public Sub mskcdMotivo3_ButtonClick()

        Try

            DoEvents6()

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            glbTituloConsulta = "Motivo do Afastamento"
            glbNomeTabela = "MotivoAfastamento"
            glbCampo = "MotivoAfastamentoIntervalo.cdRais MotivoAfastamento.cdAfastamento @MotivoAfastamento.dsAfastamento"
            glbNomeColunas = "[Código RAIS] [Código] [Descrição]"
            glbRetorno = "cdRais"

            glbSQL = "Select MotivoAfastamento.cdAfastamento,MotivoAfastamento.dsAfastamento,MotivoAfastamentoIntervalo.cdRais"
            glbSQL = glbSQL & " from MotivoAfastamento,MotivoAfastamentoIntervalo"
            glbSQL = glbSQL & " Where MotivoAfastamento.cdAfastamento = MotivoAfastamentoIntervalo.cdAfastamento"

            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskcdMotivo3.Text = glbItemSelect
                supVoltaCampo(mskcdMotivo3)
                SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskcdMotivo3)
            End If


        Catch excpErro As Exception

            supTrataErro(Err(), Nothing)

        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault

        End Try

    End Sub

    Public Sub mskcdNacionalidade_ButtonClick()

        Try

            DoEvents6()

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' Uses the ConsultaTabela helper with a table name rather than filling the glb*
            ' settings here.
            ConsultaTabela("Nacionalidade", "")

            If glbItemSelect <> "" Then
                mskcdNacionalidade.Text = glbItemSelect
                ' Runs after the code is written into the field, so LeituraNacionalidade sees the
                ' newly picked value.
                LeituraNacionalidade()
                supVoltaCampo(mskcdNacionalidade)
            Else
                supVoltaCampo(mskcdNacionalidade)
            End If


        Catch excpErro As Exception

            supTrataErro(Err(), Nothing)

        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault

        End Try

    End Sub

    ''' <summary>
    ''' Lists admission types sorted by CdAdmissaoRais, highest first, and places the chosen
    ''' CdAdmissaoRais in the field. This handler changes no mouse pointer and has no Finally block.
    ''' </summary>
    Public Sub msktpAdmissao_ButtonClick()
        Try
            DoEvents6()
            ' glbParametro is cleared so that no value from an earlier lookup reaches this one.
            glbParametro = ""

            glbTituloConsulta = "Tipo de Admissão"
            glbNomeTabela = "TipoAdmissao"
            glbCampo = "@CdAdmissaoRais CdAdmissao DsAdmissao"
            glbNomeColunas = "[Código RAIS] [Código] [Descrição]"
            glbTamanhoColunas = "14 8 40"
            glbRetorno = "CdAdmissaoRais"

            glbSQL = "Select * "
            glbSQL = glbSQL & "from TipoAdmissao "
            glbSQL = glbSQL & "   order by CdAdmissaoRais DESC"

            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                msktpAdmissao.Text = glbItemSelect
                supVoltaCampo(msktpAdmissao)
            Else
                supVoltaCampo(msktpAdmissao)
            End If

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

End Class
