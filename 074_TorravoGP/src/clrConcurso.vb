' Controller logic for the competition (concurso) form. It validates the header dates and the
' cargo list before saving, and checks whether legal-act movements still reference the concurso
' chosen for deletion. It also fills date fields from a modal calendar and keeps the trgCargo
' grid's row count in step with the concursoCargos collection. Validation reads both the masked
' fields and concursoCargos, so the collection must reflect the grid before Consistedados runs.
' ProcuraAtoLegalConcurso depends on glfID_ConcursoExclui being set first.
Imports System.Data.OleDb
Imports SULibrary
Imports VBLibrary
Imports SUControls
Imports GP.DAO
Imports GP.Comum
Imports GP.Dominio

Partial Public Class clrConcurso
    Inherits SUControlador

#Region "Declarações"
    Private locParametrosTCE As New clsContainer()

    Private locForm As frmConcurso

    Private locFactoryTriggerTCE As ITriggerTCE

    Dim glfID_Concurso As Integer
    ''' <summary>
    ''' Key of the concurso whose legal-act references ProcuraAtoLegalConcurso looks up; it must be
    ''' assigned before that call.
    ''' </summary>
    Dim glfID_ConcursoExclui As Integer
    Dim glfIdMovAtoLegalTab As Integer
    Dim glfIdMovAtoLegalProrrogacao As Integer
    Dim glfID_Arquivo As Double
#End Region

#Region "Propriedades"
    Dim glfclsArquivo As New clsArquivoBLL
#End Region

#Region "Controles"
    Private Declare Function GetSystemMetrics Lib "user32" (ByVal nIndex As Short) As Integer

    ''' <summary>
    ''' Declared WithEvents so this controller receives the controls' events; Consistedados reads
    ''' their Text and ListIndex values.
    ''' </summary>
    Public WithEvents mskLeiDecreto As ISUMask
    Public WithEvents mskDataPublicacao As ISUMask
    Public WithEvents mskLocalPublicacao As ISUMask
    Public WithEvents mskDataHomologacao As ISUMask
    Public WithEvents mskDatavalidade As ISUMask
    Public WithEvents mskDataProrrogacao As ISUMask
    Public WithEvents mskConcurso As ISUMask
    Public WithEvents cboTipo As ISUComboBox
    Public WithEvents picTabs As ISUSSTab
    Public WithEvents trgCargo As ISUGrid

#End Region

#Region "Funções gerais"

    ''' <summary>
    ''' Returns True when at least one MovimentoAtoLegalTabela row with the given table and
    ''' movement-type codes has cdChave equal to glfID_ConcursoExclui. TOP 1 stops the query at the
    ''' first match, since only existence matters.
    ''' </summary>
    Private Function ProcuraAtoLegalConcurso() As Boolean
        Dim rsAtoLegal As DAORecordset = Nothing

        Try
            modRotinasComExcessao.funConsultaSQLEx($"
SELECT TOP 1 1
FROM MovimentoAtoLegalTabela 
WHERE cdTabela = 11 
  AND cdTipoMovimentoAto in (22, 32) 
  AND cdChave = {glfID_ConcursoExclui}", 512, glbDatabaseEmpresaODBC, rsAtoLegal)

            ' An empty result (EOF) means no reference, so the function returns False.
            ProcuraAtoLegalConcurso = Not rsAtoLegal.EOF
        Finally
            rsAtoLegal.FecharRecordSet()
        End Try

    End Function

    ''' <summary>
    ''' Returns all validation messages joined by carriage returns, or an empty string when the data
    ''' passes. Date checks run first and return early; the database-backed cargo checks run only
    ''' when every date rule passes.
    ''' </summary>
    Private Function Consistedados()
        Dim lcl_msg As String
        Dim lcl_msgAlerta As String
        Dim lcl_MaiorDtHomologacao As String

        lcl_msg = ""
        lcl_msgAlerta = ""
        Consistedados = ""

        If Not supCampoPreenchido(mskLeiDecreto) Then
            lcl_msg = lcl_msg & "Informar Lei / Decreto!" & Chr(13)
        End If

        If Not IsDate6(mskDataPublicacao.Text) Then
            lcl_msg = lcl_msg & "Data de Publicação Inválida!" & Chr(13)
        End If

        lcl_msgAlerta = BuscaInformacaoTabela("GP", "CONC_LocalPublicacao", " cdLocalPublicacao = " & Val(mskLocalPublicacao.Text), "dsLocalPublicacao")

        If lcl_msgAlerta = "" Then
            lcl_msg = lcl_msg & "Local da Publicação Inválido!" & Chr(13)
        End If

        lcl_MaiorDtHomologacao = ""

        ' Despite the variable's name, the < comparison keeps the earliest non-empty DtHomologacao
        ' among the cargos. Example: cargos dated 10/03/2020 and 05/03/2020 leave 05/03/2020.
        For Each item As ConcursoCargo In concursoCargos
            If Not String.IsNullOrEmpty(item.DtHomologacao) Then
                If String.IsNullOrEmpty(lcl_MaiorDtHomologacao) Then
                    lcl_MaiorDtHomologacao = item.DtHomologacao
                ElseIf Format6(item.DtHomologacao, "yyyymmdd") < Format6(lcl_MaiorDtHomologacao, "yyyymmdd") Then
                    lcl_MaiorDtHomologacao = item.DtHomologacao
                End If
            End If
        Next

        If Not String.IsNullOrEmpty(mskDataHomologacao.Text) Then
            If Not IsDate6(mskDataHomologacao.Text) Then
                lcl_msg = lcl_msg & "Data de Homologação inválida!" & Chr(13)
            End If

            ' With the earliest cargo date at 05/03/2020, a form homologation date of 07/03/2020
            ' is rejected. An empty form date is also rejected whenever any cargo has a
            ' homologation date.
            If IsDate6(lcl_MaiorDtHomologacao) Then
                If Format6(mskDataHomologacao.Text, "yyyymmdd") > Format6(lcl_MaiorDtHomologacao, "yyyymmdd") Then
                    lcl_msg = lcl_msg & "Data de Homologação inválida! Existe Cargo Homologado em " & Format6(lcl_MaiorDtHomologacao, "dd/mm/yyyy") & "." & Chr(13)
                End If
            End If
        ElseIf IsDate6(lcl_MaiorDtHomologacao) Then
            lcl_msg = lcl_msg & "Data de Homologação inválida! Existe Cargo Homologado em " & Format6(lcl_MaiorDtHomologacao, "dd/mm/yyyy") & "." & Chr(13)
        End If

        ' Without a valid publication date, no later-stage date may be filled.
        If Not IsDate6(mskDataPublicacao.Text) Then
            If IsDate6(mskDataHomologacao.Text) Then
                lcl_msg = lcl_msg & "Data de Homologação inválida, concurso não Publicado!" & Chr(13)
            End If

            If IsDate6(mskDatavalidade.Text) Then
                lcl_msg = lcl_msg & "Data de Validade inválida, concurso não Publicado!" & Chr(13)
            End If

            If IsDate6(mskDataProrrogacao.Text) Then
                lcl_msg = lcl_msg & "Data de Prorrogação inválida, concurso não Publicado!" & Chr(13)
            End If
        End If

        If IsDate6(mskDataHomologacao.Text) Then
            If IsDate6(mskDataPublicacao.Text) Then
                If Format6(mskDataHomologacao.Text, "yyyymmdd") < Format6(mskDataPublicacao.Text, "yyyymmdd") Then
                    lcl_msg = lcl_msg & "Data de Homologação menor que data de Publicação!" & Chr(13)
                End If
            Else
                lcl_msg = lcl_msg & "Data de Homologação inválida, não existe data de Publicação!" & Chr(13)
            End If
        End If

        If IsDate6(mskDatavalidade.Text) Then
            If IsDate6(mskDataPublicacao.Text) Then
                If Format6(mskDatavalidade.Text, "yyyymmdd") < Format6(mskDataPublicacao.Text, "yyyymmdd") Then
                    lcl_msg = lcl_msg & "Data de Validade menor que data de Publicação!" & Chr(13)
                End If
            Else
                lcl_msg = lcl_msg & "Data de Validade inválida, não existe data de Publicação!" & Chr(13)
            End If
            If IsDate6(mskDataHomologacao.Text) Then
                If Format6(mskDatavalidade.Text, "yyyymmdd") < Format6(mskDataHomologacao.Text, "yyyymmdd") Then
                    lcl_msg = lcl_msg & "Data de Validade menor que data de Homologação!" & Chr(13)
                End If
            Else
                lcl_msg = lcl_msg & "Data de Validade inválida, não existe data de Homologação!" & Chr(13)
            End If
        End If


        ' The checkbox is searched by name only among the form's top-level controls. If it is not
        ' found, the prorrogação rule below is skipped.
        Dim Chk = TryCast(locForm.Controls.Cast(Of Control)().FirstOrDefault(Function(t) t.Name = "chkProntoEnvioAoTce"), CheckBox)
        If Not IsNothing(Chk) Then
            If Not Chk.Checked And Not (String.IsNullOrEmpty(mskDataProrrogacao.Text)) Then
                lcl_msg = lcl_msg & "Se o campo 'Data de Prorrogação' estiver preenchido, o campo 'Pronto para envio ao TCE' é obrigatório!" & Chr(13)
            End If
        End If

        If IsDate6(mskDataProrrogacao.Text) Then
            If IsDate6(mskDataPublicacao.Text) Then
                If Format6(mskDataProrrogacao.Text, "yyyymmdd") < Format6(mskDataPublicacao.Text, "yyyymmdd") Then
                    lcl_msg = lcl_msg & "Data de Prorrogação menor que data de Publicação!" & Chr(13)
                End If
            Else
                lcl_msg = lcl_msg & "Data de Prorrogação inválida, não existe data de Publicação!" & Chr(13)
            End If
            If IsDate6(mskDataHomologacao.Text) Then
                If Format6(mskDataProrrogacao.Text, "yyyymmdd") < Format6(mskDataHomologacao.Text, "yyyymmdd") Then
                    lcl_msg = lcl_msg & "Data de Prorrogação menor que data de Homologação!" & Chr(13)
                End If
            Else
                lcl_msg = lcl_msg & "Data de Prorrogação inválida, não existe data de Homologação!" & Chr(13)
            End If
            If IsDate6(mskDatavalidade.Text) Then
                ' For companies whose UF is "SC", a prorrogação date earlier than the validade
                ' date is accepted.
                If RetornaSiglaUFEmpresa() <> "SC" Then
                    If Format6(mskDataProrrogacao.Text, "yyyymmdd") < Format6(mskDatavalidade.Text, "yyyymmdd") Then
                        lcl_msg = lcl_msg & "Data de Prorrogação menor que data de Validade" & Chr(13)
                    End If
                End If
            Else
                lcl_msg = lcl_msg & "Data de Prorrogação inválida, não existe data de Validade!" & Chr(13)
            End If
        End If

        ' Stops here so the database lookups below never run while date errors exist.
        If lcl_msg <> "" Then
            Consistedados = lcl_msg
            Exit Function
        End If

        Dim lcl_NrCandidatosClassificados As Double
        Dim rsTabela As DAORecordset

        ' With no cargos, the concurso is queried with cargo keys 0, 0. A result of -1 signals a
        ' read error, and a positive count blocks saving because classified candidates exist.
        If concursoCargos.Count = 0 Then
            lcl_NrCandidatosClassificados = Concurso.NroClassificados(cboTipo.ListIndex, mskConcurso.Text, 0, 0)
            If lcl_NrCandidatosClassificados = -1 Then
                lcl_msg = lcl_msg & "Ocorreu erro na leitura dos cargos do concurso!" & Chr(13)
            End If
            If lcl_NrCandidatosClassificados > 0 Then
                lcl_msg = lcl_msg & "Existe classificados neste concurso / cargo!" & Chr(13)
            End If
        End If

        Dim lcl_msgQuadro As String
        ' Six flag positions: 1 cargo not found, 2 salary band missing, 3 vínculo missing, 4 tipo
        ' de prova missing, 5 vacancies inconsistent, 6 some cargo has a positive CdCargo.
        lcl_msgQuadro = "NNNNNN"

        For Each item As ConcursoCargo In concursoCargos
            If item.CdCargo > 0 Then
                ' Setting position 6 here changes the flags from "NNNNNN", so the loop exits after
                ' the first cargo with a positive CdCargo. Only that cargo goes through the
                ' lookups.
                Mid(lcl_msgQuadro, 6, 1) = "S"

                If item.TpQuadro <= 0 Then
                    lcl_msg = lcl_msg & "Tipo de Quadro selecionado para o cargo é inválido!" & Chr(13)
                End If

                lcl_msgAlerta = BuscaInformacaoTabela("GP", "Cargo", " cdCargo = " & item.CdCargo, "dsCargo")
                If lcl_msgAlerta = "" Then Mid(lcl_msgQuadro, 1, 1) = "S"
                ' A failed recordset creation and an empty result are both treated as a missing
                ' salary band.
                If Not supCreateRecordset($"SELECT * 
                                 FROM SalarioFaixa
                                WHERE cdEstruturaSalarial  = {Val(item.CdEstruturaSalarial)}
                                  AND cdGrupoFaixaSalarial = {Val(item.CdGrupoFaixaSalarial)}
                                  AND nrSequenciaFaixa     = {Val(item.NrSequenciaFaixa)}", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rsTabela) Then
                    Mid(lcl_msgQuadro, 2, 1) = "S"
                Else
                    If rsTabela.EOF Then Mid(lcl_msgQuadro, 2, 1) = "S"
                    rsTabela.Close()
                End If
                lcl_msgAlerta = ProcuraVinculoEmpregaticio(Val(item.CdVinculoEmpregaticio))
                If lcl_msgAlerta = "" Then Mid(lcl_msgQuadro, 3, 1) = "S"
                lcl_msgAlerta = BuscaInformacaoTabela("GP", "CONC_TipoProva", " cdTipoProva = " & item.CdTipoProva, "dsTipoProva")
                If lcl_msgAlerta = "" Then Mid(lcl_msgQuadro, 4, 1) = "S"

                lcl_msgAlerta = Concurso.ConsisteVagasConcurso(cboTipo.ListIndex, mskConcurso.Text, item.CdCargo, item.Id_CargoFuncao)
                ' A reply starting with "Error" marks the vacancy count inconsistent.
                If Mid(lcl_msgAlerta, 1, 5) = "Error" Then Mid(lcl_msgQuadro, 5, 1) = "S"

                ' The number read from the 12th character of the reply onward is the minimum
                ' vacancies. Example: if it reads 5 and NrVagas is 3, flag 5 is set.
                If item.NrVagas < Val(Mid(lcl_msgAlerta, 12)) Then Mid(lcl_msgQuadro, 5, 1) = "S"
            End If
            If Not lcl_msgQuadro = "NNNNNN" Then
                Exit For
            End If
        Next

        If Mid(lcl_msgQuadro, 1, 1) = "S" Then
            lcl_msg = lcl_msg & "Concurso para Cargo não cadastrado." & Chr(13)
        End If
        If Mid(lcl_msgQuadro, 2, 1) = "S" Then
            lcl_msg = lcl_msg & "Faixa Salarial não cadastrada." & Chr(13)
        End If
        If Mid(lcl_msgQuadro, 3, 1) = "S" Then
            lcl_msg = lcl_msg & "Vínculo Empregatício não cadastrado." & Chr(13)
        End If
        If Mid(lcl_msgQuadro, 4, 1) = "S" Then
            lcl_msg = lcl_msg & "Tipo de Prova não cadastrado." & Chr(13)
        End If
        If Mid(lcl_msgQuadro, 5, 1) = "S" Then
            lcl_msg = lcl_msg & "Número de vagas inconsistente." & Chr(13)
        End If
        ' Position 6 still "N" means no cargo had a positive CdCargo, so the user is also moved to
        ' tab 2.
        If Mid(lcl_msgQuadro, 6, 1) = "N" Then
            lcl_msg = lcl_msg & "Cargo deve ser informado." & Chr(13)
            TrocaTab(picTabs, 2)
        End If

        Consistedados = lcl_msg

    End Function

    ''' <summary>
    ''' Passes the field's text to the calendar through glbdtCalendario and reads the chosen date
    ''' back from the same global after the modal closes.
    ''' </summary>
    Private Sub DataCalendarioMsk(ByVal mskCampo As SUMask)
        glbdtCalendario = mskCampo.Text

        If supAmbienteDesktop() Then
            ' On desktop, the calendar is placed relative to the form and the field's position.
            glbTopCalendario = Form.Top + mskCampo.Top + 3200
            glbLeftCalendario = Form.Left + mskCampo.Left
        End If

        GPForms.frmCalendario.Show(vbModal)

        ' A valid date is written back and TAB moves focus on. Otherwise supVoltaCampo runs and
        ' focus is not advanced.
        If IsDate6(glbdtCalendario) Then
            mskCampo.Text = glbdtCalendario
        Else
            supVoltaCampo(mskCampo)

            Exit Sub
        End If

        SendKeys("{TAB}", False)
    End Sub

    ''' <summary>
    ''' Grid counterpart of DataCalendarioMsk: no positioning or focus move, and an invalid return
    ''' leaves the cell unchanged.
    ''' </summary>
    Private Sub DataCalendarioGrid(ByVal trgGrid As SUGrid)
        glbdtCalendario = trgGrid.Text

        GPForms.frmCalendario.Show(vbModal)

        If IsDate6(glbdtCalendario) Then
            trgGrid.Text = glbdtCalendario
        End If

    End Sub

    ''' <summary>
    ''' Grid rows are 1-based over concursoCargos, so RowIndex - 1 selects the item; RowIndex 0 does
    ''' nothing.
    ''' </summary>
    Private Sub ExcluirLinha()
        If Me.trgCargo.RowIndex > 0 Then
            concursoCargos.Remove(concursoCargos(Me.trgCargo.RowIndex - 1))

            ' Deleting the last cargo adds a blank one, so the grid always keeps at least one row.
            If concursoCargos.Count = 0 Then
                IncluirLinha()
            Else
                Me.trgCargo.Rows = concursoCargos.Count
                Me.trgCargo.Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Appends every line of the file to parObjeto's Text, accessed late-bound. An empty path, a
    ''' missing file or a Nothing object does nothing.
    ''' </summary>
    Public Sub ImportaArquivo(ByVal parArquivo As String, ByVal parObjeto As Object)
        Dim nArquivoFechar As Short
        Dim strLinha As Object
        strLinha = Nothing

        If parArquivo <> "" Then
            If Dir6(parArquivo) <> "" Then
                If parObjeto IsNot Nothing Then
                    nArquivoFechar = FreeFile6()
                    FileOpen6(nArquivoFechar, parArquivo, OpenMode.Input)

                    While Not EOF6(nArquivoFechar)
                        ' Each line is read without its line break and appended directly, so the
                        ' file's lines are joined with no separator.
                        strLinha = FileLineInput6(nArquivoFechar)
                        With parObjeto
                            .Text = .Text & strLinha
                        End With
                    End While

                    FileClose6(nArquivoFechar)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Appends an empty ConcursoCargo and resizes the grid to the collection's count, keeping the
    ''' two aligned.
    ''' </summary>
    Private Sub IncluirLinha()
        concursoCargos.Add(New ConcursoCargo())
        trgCargo.Rows = concursoCargos.Count
        trgCargo.Refresh()

    End Sub
#End Region


End Class
