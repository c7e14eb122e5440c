' Handles per-cell validation for the trgCargo grid, which holds the positions of a public
' selection process, and lets the user pick a file whose contents are imported into
' txtLeiEspecial. Every edited cell arrives in trgCargo_CellValidate, which picks a branch by
' column header, checks the typed value against GP tables, and writes it into the matching
' ConcursoCargo in concursoCargos; setting Cancel rejects the edit. Several columns depend on
' earlier ones: level and function need the cargo code, and group and sequence need the salary
' structure and group already stored on the row. The two private functions check deactivation
' dates against mskDataPublicacao.
Imports VBLibrary
Imports GP.DAO
Imports SUControls
Imports SULibrary

Partial Public Class clrConcurso
    Inherits SULibrary.SUControlador

#Region "    Objetos de Tela"

    ''' <summary>
    ''' File dialog object; the file picker reads its FileName after a successful selection.
    ''' </summary>
    Public WithEvents CMD As SUControls.SUCommonDialog

#End Region

#Region "    Eventos de Tela"

    ''' <summary>
    ''' Row is 1-based (index Row - 1 in concursoCargos) and Col indexes trgCargo.Column. Each
    ''' branch either sets Cancel = True and exits, leaving the row object unchanged, or stores the
    ''' converted value on the ConcursoCargo and refreshes the grid. Conversions such as CShort on
    ''' non-numeric text throw and end in the Catch block.
    ''' </summary>
    Public Sub trgCargo_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgCargo.CellValidate


        Try
            ' Branches are chosen by the column header text, so renaming a header silently
            ' disables its validation.
            Dim strHeader As String = trgCargo.Column(CInt(Col)).Header

            Dim cargo As ConcursoCargo = Me.concursoCargos((Row - 1))
            ' The row object is handed over before any branch runs, so the helper checks below
            ' (ValidaCargoNivel, ValidaCargoNivelFuncao, ValidaOgrigatoriedadeFuncao) can work
            ' against the row being edited.
            InformarObjetosParaTrigger(cargo)
            Select Case strHeader
                Case "Cargo"
                    ' Column 5's editability is recalculated from the typed cargo code before that
                    ' code is validated, and the generic-level rule afterwards can only switch it
                    ' off.
                    If Value <> "" Then
                        'verifica se função já cadastrada para o cargo
                        If funPossuiFuncao(CShort(Value)) Then
                            trgCargo.Column(5).Editable = True
                        Else
                            trgCargo.Column(5).Editable = False
                        End If

                        'Cargo com nivel generico e função obrigatório não deve possibilitar informar função
                        If ValidaNivelFuncao(CShort(Value)) Then
                            trgCargo.Column(5).Editable = False
                        End If
                    End If
                    ' Val turns an empty Value into 0, so this deactivation check runs even when
                    ' the cell was cleared.
                    If funValidaCargo((mskDataPublicacao.Text), CShort(Val(Value))) Then
                        supSMsgBox("Cargo desativado em relação a Data de Publicação do concurso.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    ' An unchanged cargo code exits early, so the description is not looked up
                    ' again and the row is not refreshed.
                    If cargo.CdCargo = Value Then
                        Exit Sub
                    End If
                    'PROCURA CARGO E BUSCA DESCRIÇÃO
                    If Value <> "" Then
                        ' An empty description from the Cargo table is the sign that the code does
                        ' not exist.
                        cargo.Descricao = BuscaInformacaoTabela("GP", "Cargo", " cdCargo = " & Value, "dsCargo")
                        If cargo.Descricao = "" Then
                            supSMsgBox("Cargo não Cadastrado.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If
                    cargo.CdCargo = CShort(Value)
                    Call trgCargo.Refresh(0)

                ' Clearing the level cell is accepted without touching the row.
                Case "Nível"
                    If Value = "" Then
                        Exit Sub
                    End If
                    ' A False result rejects a cargo and level pair that is already present.
                    If ValidaCargoNivel(CShort(Value)) = False Then
                        supSMsgBox("Cargo e nível já Informados.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    'Nivel {GENERICO}
                    If Value = "0" Then
                        cargo.NivelDescricao = "Genérico"
                    Else
                        cargo.NivelDescricao = BuscaDescricaoNivel(cargo.CdCargo, Value)
                        If cargo.NivelDescricao = "" Then
                            supSMsgBox("Nível não cadastrado.", vbExclamation)
                            trgCargo.Refresh(0)
                            Cancel = True
                            Exit Sub
                        End If
                    End If
                    cargo.CdNivelCargo = Value
                    Call trgCargo.Refresh(0)

                Case "Função"
                    If Value <> "" Then

                        ' This duplicate check sets Cancel without exiting, so the checks after it
                        ' still run.
                        If Not ValidaCargoNivelFuncao(Value) Then
                            supSMsgBox("Cargo e função já Informado.", vbExclamation)
                            Cancel = True
                        End If

                        'função obritória 
                        If ValidaOgrigatoriedadeFuncao(0) Then
                            supSMsgBox("Existe Cargo cadastrado sem Função Vinculada.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If

                        ' Function deactivation is checked against the process's publication date
                        ' for the row's current cargo.
                        If funValidaFuncao((mskDataPublicacao.Text), Value, cargo.CdCargo) Then
                            supSMsgBox("Função desativada em relação a Data de Publicação do concurso.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If

                        ' Single quotes in the code are doubled because it is placed inside a
                        ' quoted literal in the filter.
                        cargo.FuncaoDescricao = BuscaInformacaoTabela("GP", "CargoFuncao", "cdcargo = " & cargo.CdCargo & " and cdFuncao = '" & Replace(Value, "'", "''") & "'", "dsFuncao")

                        If cargo.FuncaoDescricao = "" Then
                            supSMsgBox("Função não Cadastrada.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    ' Blank and "0" both mean "no function"; only a real code gets its CargoFuncao
                    ' ID, which is stored on the row as a Short.
                    If Trim(Value) <> "" And Trim(Value) <> "0" Then
                        If ExisteFuncaoNoCargo(cargo.CdCargo, Value) Then
                            cargo.Id_CargoFuncao = CType(BuscaInformacaoTabela("GP", "CargoFuncao", " cdcargo = " & cargo.CdCargo & " and cdFuncao = '" & Replace(Value, "'", "''") & "'", "ID"), Short)
                        Else
                            supSMsgBox("Função não Cadastrada para este cargo.", vbExclamation)
                            cargo.FuncaoDescricao = ""
                            cargo.Id_CargoFuncao = 0
                            Cancel = True
                        End If
                    Else
                        If ValidaOgrigatoriedadeFuncao(1) Then
                            supSMsgBox("Função Obrigatória para Cargo que já existe outra Função Vinculada.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If

                        ' With no function, the row keeps no description and an ID of 0.
                        cargo.FuncaoDescricao = ""
                        cargo.Id_CargoFuncao = 0
                    End If

                    cargo.Funcao = Value
                    Call trgCargo.Refresh(0)

                Case "Estrutura"
                    'VALIDA ESTRUTURA SALARIAL
                    If Val(Value) > 0 Then
                        If Trim(BuscaInformacaoTabela("GP", "SalarioEstrutura", _
                                         " cdEstruturaSalarial = " & Val(Value), "dsEstruturaSalarial")) = "" Then
                            supSMsgBox("Estrutura não cadastrada.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    Else
                        supSMsgBox("Informe a Estrutura.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    cargo.CdEstruturaSalarial = CShort(Value)
                    Call trgCargo.Refresh(trgCargo.RowIndex)

                Case "Grupo"
                    ' A group of 0 skips the lookup and is stored as 0; a positive group needs a
                    ' structure and a SalarioFaixa row for that structure and group.
                    If Val(Value) > 0 Then
                        'VERIFICA SE ESTRUTURA INFOMADO
                        If Val(cargo.CdEstruturaSalarial) = 0 Then
                            supSMsgBox("Informe a Estrutura.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                        Dim rst As DAORecordset
                        Dim varSQL As String
                        varSQL = String.Format("SELECT * " & vbCrLf & _
                                 "                                     FROM SalarioFaixa" & vbCrLf & _
                                 "                                    WHERE cdEstruturaSalarial  = {0}" & vbCrLf & _
                                 "                                      AND cdGrupoFaixaSalarial = {1}", Val(cargo.CdEstruturaSalarial), Val(Value))
                        ' If the recordset cannot be created, the handler exits without Cancel and
                        ' without storing the group.
                        If Not supCreateRecordset(varSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csRecordset_SomenteLeitura, glbPlataforma, rst) Then
                            Exit Sub
                        End If
                        ' EOF right after opening means no salary band row matched.
                        If rst.EOF Then
                            supSMsgBox("Grupo não cadastrado.", vbExclamation)
                            Cancel = True
                            rst.Close()
                            Exit Sub
                        End If
                        rst.Close()
                    End If

                    cargo.CdGrupoFaixaSalarial = CShort(Value)

                    Call trgCargo.Refresh(trgCargo.RowIndex)


                Case "Seq."
                    ' A positive sequence needs both structure and group, then a SalarioFaixa row
                    ' matching all three keys; 0 skips the lookup.
                    If Val(Value) > 0 Then
                        'VERIFICA SE ESTRUTURA E GRUPO INFORMADO
                        If Val(cargo.CdEstruturaSalarial) = 0 Then
                            supSMsgBox("Estrutura deve ser Informada.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                        If Val(cargo.CdGrupoFaixaSalarial) = 0 Then
                            supSMsgBox("Grupo deve ser Informado.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                        Dim rst As DAORecordset
                        Dim varSQL As String
                        varSQL = String.Format("SELECT * " & vbCrLf & _
                                 "                                     FROM SalarioFaixa" & vbCrLf & _
                                 "                                    WHERE cdEstruturaSalarial  = {0}" & vbCrLf & _
                                 "                                      AND cdGrupoFaixaSalarial = {1}" & vbCrLf & _
                                 "                                      AND nrSequenciaFaixa     = {2}", Val(cargo.CdEstruturaSalarial), Val(cargo.CdGrupoFaixaSalarial), Val(Value))
                        If Not supCreateRecordset(varSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csRecordset_SomenteLeitura, glbPlataforma, rst) Then
                            Exit Sub
                        End If
                        If rst.EOF Then
                            supSMsgBox("Sequência Faixa Salarial inválida.", vbExclamation)
                            Cancel = True
                            rst.Close()
                            Exit Sub
                        End If
                        rst.Close()
                    End If

                    cargo.NrSequenciaFaixa = CShort(Value)
                    ' Band text and salary value are derived from the same three keys, so they
                    ' stay consistent with the stored sequence.
                    cargo.Faixa = MontaFaixa(cargo.CdEstruturaSalarial, cargo.CdGrupoFaixaSalarial, CShort(Value), 0, False, "")
                    cargo.ValorSalarial = ProcuraSalarioConc(cargo.CdEstruturaSalarial, cargo.CdGrupoFaixaSalarial, CShort(Value))
                    Call trgCargo.Refresh(trgCargo.RowIndex)

                Case "Vínculo"
                    'VERIFICA SE VÍNCULO FOI INFORMADO
                    If Value = "0" Then
                        supSMsgBox("Informe o Vínculo Empregatício.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    Else
                        ' glbRetorno is a shared global and is overwritten by each branch that
                        ' uses it.
                        glbRetorno = ProcuraVinculoEmpregaticio(Val(Value))
                        If glbRetorno = "" Then
                            supSMsgBox("Vínculo Empregatício não cadastrado.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If
                    cargo.CdVinculoEmpregaticio = CShort(Value)
                    Call trgCargo.Refresh(trgCargo.RowIndex)

                Case "Tipo Prova"
                    'VERIFICA SE TIPO PROVA INFORMADO
                    If Value = "0" Then
                        supSMsgBox("Informe o Tipo de Prova.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    Else
                        glbRetorno = BuscaInformacaoTabela("GP", "CONC_TipoProva", " cdTipoProva = " & Val(Value), "dsTipoProva")
                        If glbRetorno = "" Then
                            supSMsgBox("Tipo de Prova não cadastrado.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If
                    cargo.CdTipoProva = CShort(Value)
                    Call trgCargo.Refresh(trgCargo.RowIndex)

                Case "Nro. Vagas"
                    ' ConsisteVagasConcurso returns either "Error" plus one separator character
                    ' and a message from position 7, or text whose 10-character head is a date
                    ' (see Data Homologação) and whose count starts at position 12.
                    If Value = "0" Then
                        supSMsgBox("Informe o número de vagas.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    'VERIFICA SE NÚMERO DE VAGAS SUPORTA CONCURSO PARA O CARGO/FUNÇÃO
                    glbRetorno = Concurso.ConsisteVagasConcurso(cboTipo.ListIndex, (CDbl(mskConcurso.Text)), cargo.CdCargo, cargo.Id_CargoFuncao)
                    ' For a non-error reply with 3 from position 12, entering 2 vacancies is
                    ' rejected and 3 or more is accepted.
                    If Mid(glbRetorno, 1, 5) = "Error" Then
                        supSMsgBox("Ocorreu o seguinte erro: " & Mid(glbRetorno, 7), vbExclamation)
                        Cancel = True
                        Exit Sub
                    Else
                        If CDbl(Value) < Val(Mid(glbRetorno, 12)) Then
                            supSMsgBox("Número de vagas inválido. Existem " & Val(Mid(glbRetorno, 12)) & " funcionários contratados por este concurso.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    cargo.NrVagas = CShort(Value)
                    Call trgCargo.Refresh(trgCargo.RowIndex)

                Case "Nro. Vagas Deficientes"
                    ' This value and the three columns below are stored without validation other
                    ' than the CShort conversion.
                    cargo.NrVagasDeficientes = CShort(Value)
                    Call trgCargo.Refresh(trgCargo.RowIndex)

                Case "%  Vagas Deficientes"
                    cargo.PcVagasDeficientes = CShort(Value)
                    Call trgCargo.Refresh(trgCargo.RowIndex)

                Case "Nro. Vagas Cota Racial"
                    cargo.NrVagasCotaRacial = CShort(Value)
                    Call trgCargo.Refresh(trgCargo.RowIndex)

                Case "%  Vagas Cota Racial"
                    cargo.PcVagasCotaRacial = CShort(Value)
                    Call trgCargo.Refresh(trgCargo.RowIndex)

                Case "Data Homologação"
                    'VERIFICA SE CARGO/FUNÇÃO FOI HOMOLOGADO
                    glbRetorno = Concurso.ConsisteVagasConcurso(cboTipo.ListIndex, (CDbl(mskConcurso.Text)), cargo.CdCargo, 0)
                    If Mid(glbRetorno, 1, 5) = "Error" Then
                        supSMsgBox("Ocorreu o seguinte erro: " & Mid(glbRetorno, 7), vbExclamation)
                        Cancel = True
                        Exit Sub
                    Else
                        ' The date rule applies only when the count at position 12 is above zero
                        ' and the first 10 characters form a valid date.
                        If Val(Mid(glbRetorno, 12)) > 0 Then
                            If IsDate6(Mid(glbRetorno, 1, 10)) Then
                                If (Value) = "" Then
                                    supSMsgBox("Informe a Data Homologação.", vbExclamation)
                                    Cancel = True
                                    Exit Sub
                                Else
                                    ' Both dates are formatted as yyyymmdd so string comparison
                                    ' follows calendar order: 20240110 < 20240201.
                                    If Format6((Value), "yyyymmdd", 0, 0) < Format6(Mid(glbRetorno, 1, 10), "yyyymmdd", 0, 0) Then
                                        supSMsgBox("Data de Homologação deve ser maior ou igual à " & Format6(Mid(glbRetorno, 1, 10), "dd/mm/yyyy", 0, 0) & ".", vbExclamation)
                                        Cancel = True
                                        Exit Sub
                                    End If
                                End If
                            End If
                        End If
                    End If
                    'VERIFICA SE CONCURSO FOI HOMOLOGADO
                    If (Value) <> "" Then
                        If mskDataHomologacao.Text = "" Then
                            supSMsgBox("O Concurso não está homologado.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        Else
                            If Format6((Value), "yyyymmdd", 0, 0) < Format6((mskDataHomologacao.Text), "yyyymmdd", 0, 0) Then
                                supSMsgBox("Data de Homologação do concurso para o cargo não pode ser menor que a Data de Homologação do concurso " & "(" & mskDataHomologacao.FormattedText & ").", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        End If
                    End If

                    ' The date is stored as yyyy-mm-dd regardless of how it was typed.
                    cargo.DtHomologacao = (Format6(Value, "yyyy-mm-dd", 0, 0))

                    Call trgCargo.Refresh(trgCargo.RowIndex)

                Case "Decreto / Lei"
                    ' Val turns blank or non-numeric text into 0 rather than throwing.
                    cargo.CdLeiDecreto = Val(Value)
                    Call trgCargo.Refresh(trgCargo.RowIndex)
                Case "Data Publicação Resultado"
                    ' A result date needs both the process and this row to have a homologation
                    ' date; clearing the cell skips these checks.
                    If Value <> "" Then
                        If mskDataHomologacao.Text = "" Then
                            supSMsgBox("O Concurso não está homologado.", vbExclamation)
                            Cancel = True
                            Exit Sub

                        Else
                            If cargo.DtHomologacao = "" Then
                                supSMsgBox("O concurso para este cargo não está homologado.", vbExclamation)
                                Cancel = True
                                Exit Sub

                            End If
                        End If
                        If cargo.DtHomologacao = "" Then
                            supSMsgBox("O cargo não está homologado para o concurso.", vbExclamation)
                            Cancel = True
                            Exit Sub

                        End If

                    End If

                    ' Stored as yyyy-mm-dd, like the homologation date.
                    cargo.DtResultado = (Format6(Value, "yyyy-mm-dd", 0, 0))
                    Call trgCargo.Refresh(trgCargo.RowIndex)

                Case "Quadro"
                    cargo.TpQuadro = CShort(Value)
                    Call trgCargo.Refresh(trgCargo.RowIndex)

                Case "Observação"
                    ' Blank or whitespace-only text is stored as Nothing rather than as an empty
                    ' string.
                    If String.IsNullOrWhiteSpace(Value) Then
                        cargo.DsObs = Nothing
                    Else
                        cargo.DsObs = Value
                    End If
                    Call trgCargo.Refresh(trgCargo.RowIndex)

            End Select
        Catch ex As Exception
            ' Conversion errors from any branch end here; Cancel keeps whatever value it had when
            ' the exception was thrown.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when the CargoFuncao row for this cargo and function has a deactivation date
    ''' before the publication date. A missing row, or a query that cannot be created, gives False,
    ''' which callers treat as active.
    ''' </summary>
    Private Function funValidaFuncao(ByVal parDtPublicacao As String, ByVal parCdFuncao As String, ByVal parCargo As Short) As Boolean

        funValidaFuncao = False

        Dim rst As DAORecordset
        Dim varSQL As String

        'VARIFICA SE FUNÇÃO ESTÁ DESATIVADA PARA ESTE CONCURSO
        varSQL = String.Format("SELECT dtDesativacao " & vbCrLf & _
                 "                                   FROM CargoFuncao" & vbCrLf & _
                 "                                  WHERE dtDesativacao <  #{0}#" & vbCrLf & _
                 "                                    AND CdFuncao      = ""{1}""" & vbCrLf & _
                 "                                    AND CdCargo       =   {2}", Format6(parDtPublicacao, "mm/dd/yyyy", 0, 0), supDuplicaAspas((parCdFuncao)), parCargo)
        ' Not True is False, which equals 0, so the recordset is read only when supCreateRecordset
        ' succeeded.
        If (Not supCreateRecordset(varSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csRecordset_SomenteLeitura, glbPlataforma, rst)) = 0 Then
            If Not rst.EOF Then
                funValidaFuncao = True
            End If
            rst.Close()
        End If
    End Function

    ''' <summary>
    ''' Same rule as funValidaFuncao for the Cargo table: True only when the cargo has a
    ''' deactivation date earlier than the publication date; no row or a failed query gives False.
    ''' </summary>
    Private Function funValidaCargo(ByVal parDtPublicacao As String, ByVal parValue As Short) As Boolean

        funValidaCargo = False

        Dim rst As DAORecordset
        Dim varSQL As String
        'VARIFICA SE CARGO ESTÁ DESATIVADO PARA ESTE CONCURSO
        varSQL = String.Format("SELECT dtDesativacao " & vbCrLf & _
                 "                                   FROM Cargo" & vbCrLf & _
                 "                                  WHERE dtDesativacao < #{0}#" & vbCrLf & _
                 "                                    AND cdCargo       =  {1}", Format6(parDtPublicacao, "mm/dd/yyyy", 0, 0), parValue)

        If (Not supCreateRecordset(varSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csRecordset_SomenteLeitura, glbPlataforma, rst)) = 0 Then
            If Not rst.EOF Then
                funValidaCargo = True
            End If
            rst.Close()
        End If


    End Function


    ''' <summary>
    ''' Opens a file dialog, takes the chosen full path, rebuilds it from its folder and file name,
    ''' and imports that file's contents into txtLeiEspecial. If the dialog returns False, the text
    ''' box and txtLeiEspecial are left as they were.
    ''' </summary>
    Public Sub txtCaminhoArquivoEspecial_ButtonClick()
        Dim varCaminho As String = ""
        Dim strCaminho As String = ""
        Dim strArquivo As String = ""
        Dim intI As Short
        Dim intFlags As Integer

        ' TÌtulos do Arquivo.
        Dim strFilter As String = ""
        Dim strFileName As String = ""
        Dim strDefaultExt As String = ""
        Dim lngFilterIndex As Short
        Dim strDialogTitle As String = ""
        Dim lngFlags As Short

        Try

            DoEvents6()

            intFlags = 2048


            strFilter = "*.*"

            strDialogTitle = "Caminho do Arquivo Lei Especial"
            lngFilterIndex = 1
            strDefaultExt = "Todos os Arquivos (*.*)"

            lngFlags = 1

            Left(CStr(CurDir6("")), 2)
            ' The current directory is kept as a default folder before the dialog is shown.
            strCaminho = CStr(CurDir6(""))

            If Not Seleciona_Arquivo(intFlags, _
                                       strFileName, _
                                       strFilter, _
                                       strDialogTitle, _
                                       lngFilterIndex, _
                                       strDefaultExt, _
                                       lngFlags) Then
                varCaminho = ""
            Else

                ' The 250-character limit and the copy of CMD.FileName apply only on desktop;
                ' elsewhere the text box keeps whatever path it already holds.
                If supAmbienteDesktop() AndAlso Len6(CMD.FileName) > 250 Then
                    supSMsgBox("Caminho do Arquivo inválido. O nome completo do arquivo incluindo as pastas, deve ter no máximo 250 caracteres.", vbExclamation)
                    txtCaminhoArquivoEspecial.Clear()
                    supVoltaCampo(txtCaminhoArquivoEspecial)
                    Exit Sub
                Else

                    If supAmbienteDesktop() Then
                        txtCaminhoArquivoEspecial.Text = CMD.FileName
                    End If

                End If

                strCaminho = " "
                strArquivo = " "

                ' Scanning positions from the end, InStr finds a backslash at or after intI, so
                ' the first hit is the last backslash. For "C:\dir\a.txt" (length 12), positions
                ' 12 to 8 find none; position 7 gives folder "C:\dir\" and file "a.txt".
                For intI = Len6(txtCaminhoArquivoEspecial.Text) To 1 Step -1


                    If InStr(intI, txtCaminhoArquivoEspecial.Text, "\", CompareMethod.Text) > 0 Then

                        strCaminho = Mid(txtCaminhoArquivoEspecial.Text, 1, InStr(intI, txtCaminhoArquivoEspecial.Text, "\", CompareMethod.Text))
                        strArquivo = Mid(txtCaminhoArquivoEspecial.Text, Len6(strCaminho) + 1, Len6(txtCaminhoArquivoEspecial.Text))
                        Exit For

                    End If

                Next

                varCaminho = strArquivo

                If strCaminho = "" Then
                    strCaminho = CStr(CurDir6(""))
                End If

                'VERIFICAR SE O CAMINHO FOI INFORMADO CORRETAMENTE
                If Right(strCaminho, 1) = "\" Then
                    ' varCaminho tem um caminho completo
                    txtCaminhoArquivoEspecial.Text = strCaminho & Trim(varCaminho)
                Else
                    ' varCaminho inclui apenas o nome de arquivo
                    txtCaminhoArquivoEspecial.Text = strCaminho & "\" & Trim(varCaminho)
                End If

                ' The target is cleared first so the import does not add to earlier text.
                txtLeiEspecial.Clear()
                ImportaArquivo(txtCaminhoArquivoEspecial.Text, Me.txtLeiEspecial)

            End If

            ' Focus goes back to the path field on both the selected and cancelled paths, then a
            ' TAB keystroke is sent.
            supVoltaCampo(txtCaminhoArquivoEspecial)

            modRotinas.SendKeys("{TAB}", False)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
#End Region

End Class
