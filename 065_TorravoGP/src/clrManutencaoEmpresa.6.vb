' Partial controller for the company maintenance form. It resets the form, opens an event lookup
' filtered by nature, and sets a checkbox from a parameters table. Form_Load prepares the screen
' in a fixed order: it disables buttons, fills the eSocial combos, reads the matricula flag,
' stores the caller's selection, adjusts the form, adds combo items, and finally reopens the
' record. The event lookup shares its settings through glb* globals, which must be filled before
' supConsultaTabela runs.
Imports SULibrary

Partial Public Class clrManutencaoEmpresa
    Inherits SULibrary.SUControlador

    Public WithEvents cboRegimeIr As SUControls.ISUComboBox
    Public WithEvents cboControlaVagas As SUControls.ISUComboBox
    Public WithEvents ckCtlrUnicoMatricula As SUControls.ISUCheckBox

    ''' <summary>
    ''' Goes back to the first tab, clears the fields and then reloads the record. Any exception is
    ''' passed to supTrataErro instead of being raised.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            ' Para a Pagina as 0
            Call TrocaTab(picTabs, 0)

            Call Limpa_form()

            ' Recarrega o Arquivo
            Call subReabreArquivo()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#Region "Botão Eventos"

    ''' <summary>
    ''' PNatureza has no declared type. Only "P" and "C" set a title; any other value leaves
    ''' glbTituloConsulta as it already was.
    ''' </summary>
    Private Sub ConsultarTabelaEventos(PNatureza)
        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        Select Case PNatureza
            Case "P" ' Periodico (Escolaridade)
                glbTituloConsulta = "Código do Evento da Escolaridade"

            Case "C" ' Exame Medico
                glbTituloConsulta = "Código do Evento do Exame Médico"
        End Select
        glbNomeTabela = "Evento"
        glbCampo = "cdEvento dsEvento inNaturezaEvento"
        glbNomeColunas = "[Código] [Descrição] [Natureza]"
        glbTamanhoColunas = "10 45 10"
        glbRetorno = "cdEvento"
        ' Single quotes are doubled so the value stays one SQL literal, e.g. "P" gives WHERE
        ' inNaturezaEvento = 'P'.
        glbSQL = "SELECT * FROM evento WHERE inNaturezaEvento = '" & Replace(CStr(PNatureza), "'", "''") & "'"

        ' Only one source is filled and the other is blanked: the database name for Access ADO, or
        ' the ODBC connect string for every other platform.
        If glbPlataforma = ePlataforma.AccessWindowsADO Then
            glbConnect = ""
            glbNomeDatabase = glbDatabase.Name
        Else
            glbNomeDatabase = ""
            glbConnect = glbDataBaseODBC.Connect
        End If
        ' The lookup works from the glb* values assigned above, so they have to be set before this
        ' call.
        Call supConsultaTabela("", Nothing)
    End Sub

#End Region

    Private Sub PupulaControleUnicoMatricula()
        Dim sSQL As String
        Dim mdParamGP As New clsContainer

        sSQL = "SELECT IN_CTRL_UNICO_MATRICULAS FROM parametrosGP"

        Call mdParamGP.LoadFromSQL(sSQL, glbDataBaseODBC)

        ' The box is checked only when the flag equals -1, the VB True value. Any other value
        ' clears it.
        If mdParamGP.Count = 0 Or mdParamGP.Fields("IN_CTRL_UNICO_MATRICULAS").AsInteger <> -1 Then
            ckCtlrUnicoMatricula.Value = 0
        Else
            If mdParamGP.Fields("IN_CTRL_UNICO_MATRICULAS").AsInteger = -1 Then
                ckCtlrUnicoMatricula.Value = 1
            End If
        End If

    End Sub

    Public Sub Form_Load()
        Try
            sbbButtonBar.Buttons("Renumerar").Enabled = False

            eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)

            Call PopulaCombosESocial()

            Call PupulaControleUnicoMatricula()

            ' locChamada keeps the caller's selection, or an empty string when glbItemSelect is
            ' Null.
            If Not IsNull(glbItemSelect) Then
                locChamada = glbItemSelect
            Else
                locChamada = ""
            End If

            ' Ajusta as propriedades
            Call ajustaPropriedadesPadrao(Me.Form)

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            ' POPULANDO OS COMBOBOX
            cboFichaRegistroPreenchimento.AddItem("Automática", -1)
            cboFichaRegistroPreenchimento.AddItem("Manual", -1)

            ' Items are added in order, so their positions follow this order, e.g. "Com Bloqueio"
            ' is the second item of cboControlaVagas.
            cboControlaVagas.AddItem("Com Advertência", -1)
            cboControlaVagas.AddItem("Com Bloqueio", -1)
            cboControlaVagas.AddItem("Sem Restrição", -1)

            cboTpInscricao.AddItem("CNPJ", -1)
            cboTpInscricao.AddItem("CEI", -1)

            cboTpEmpresa.AddItem("Micro Empresa", -1)
            cboTpEmpresa.AddItem("Normal", -1)
            cboTpEmpresa.AddItem("Prefeitura", -1)

            CboInCentralizaEmpresa.AddItem("Não Centraliza", -1)
            CboInCentralizaEmpresa.AddItem("Centralizada", -1)

            cboRegimeIr.AddItem("Caixa", -1)
            cboRegimeIr.AddItem("Competência", -1)

            ' An empty first entry lets the Simples option be left blank.
            cboInOptanteSimples.AddItem("", -1)
            cboInOptanteSimples.AddItem("1", -1)
            cboInOptanteSimples.AddItem("2", -1)
            cboInOptanteSimples.AddItem("3", -1)
            cboInOptanteSimples.AddItem("4", -1)
            cboInOptanteSimples.AddItem("5", -1)
            cboInOptanteSimples.AddItem("6", -1)

            Call supVoltaCampo(txtNmEmpresa)
            ' Runs only after every combo has been filled above.
            Call subReabreArquivo()

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
