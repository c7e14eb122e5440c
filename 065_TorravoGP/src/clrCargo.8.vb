' Code-behind for the job position (Cargo) screen, shared as a partial class with the rest of the
' SUControlador-based controller. The Leave handlers check one masked field each. Each handler
' first calls supValidaCampo, then checks ranges or looks the value up in the database. On a
' failure it shows supSMsgBox and usually returns focus with supVoltaCampo. The option-button
' handlers relabel the fraGrupo and fraCargo frames and their options, and toggle chkEmUso
' according to which of optCargo, optFaixa or optFuncao is selected. The private Procura helpers
' each run a single-key query through supCreateRecordset, then close the recordset and return
' either a description or a -1/0 flag.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.TipoRecordset
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Partial Public Class clrCargo
    Inherits SULibrary.SUControlador

#Region " Variáveis locais "
#End Region

#Region " Propriedades visuais "
    ''' <summary>
    ''' optCargo, optFaixa and optFuncao pick the listing type, and the click handlers below reuse
    ''' the same two frames and two grouping options with different captions for each type.
    ''' </summary>
    Public WithEvents optFuncao As SUControls.ISUOptionButton
    Public WithEvents optGrupoNumerica As SUControls.ISUOptionButton
    Public WithEvents optFaixa As SUControls.ISUOptionButton
    Public WithEvents optGrupoAlfabetica As SUControls.ISUOptionButton
    ''' <summary>
    ''' The only listing-type option that shows this checkbox is optFuncao; both optCargo and
    ''' optFaixa hide it.
    ''' </summary>
    Public WithEvents chkEmUso As SUControls.ISUCheckBox
    Public WithEvents optCargo As SUControls.ISUOptionButton
    Public WithEvents fraGrupo As SUControls.ISUFrame
    Public WithEvents fraCargo As SUControls.ISUFrame

#End Region

#Region " Event Handlers "
    ''' <summary>
    ''' Leave validation for the CBO group code, which is mandatory and must exist in GrupoCboCargo;
    ''' its description is stored in the control's Description property.
    ''' </summary>
    Public Sub mskCdGrupoCboCargo_Leave()
        Try
            ' Zero-pads the typed code to four digits before any check, so 12 becomes 0012, and
            ' the lookup and display both use the padded form.
            mskCdGrupoCboCargo.Text = Format6(mskCdGrupoCboCargo.Text, "0000", 0, 0)

            If supValidaCampo(mskCdGrupoCboCargo) = False Then
                Exit Sub
            End If

            ' Clears Description so an old group name is not left showing beside an emptied field.
            If mskCdGrupoCboCargo.Text = "" Then
                mskCdGrupoCboCargo.Description = ""
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation + vbOKOnly)
                supVoltaCampo(mskCdGrupoCboCargo)
            Else
                ' An empty return from ProcuraGrupoCboCargo means the group was not found or the
                ' query could not be opened, and both cases are treated as "not registered".
                mskCdGrupoCboCargo.Description = ProcuraGrupoCboCargo(mskCdGrupoCboCargo.Text)
                If mskCdGrupoCboCargo.Description = "" Then
                    supSMsgBox("Grupo do CBO não cadastrado.", vbExclamation + vbOKOnly)
                    supVoltaCampo(mskCdGrupoCboCargo)
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checks that the salary range group exists for the promotion position and salary structure
    ''' entered on the screen, by looking up the three-part key in CargoSalarioFaixa.
    ''' </summary>
    Public Sub mskcdGrupoFaixaSalarial_Leave()
        Dim objCargoSalarioFaixa As VBLibrary.DAORecordset

        Const cINICIALIZA_CONTADOR = 0

        Try
            If supValidaCampo(mskcdGrupoFaixaSalarial) = False Then
                Exit Sub
            End If

            ' A blank or non-numeric entry makes Val return 0, and the field is then treated as
            ' optional and left without a lookup.
            If Val(mskcdGrupoFaixaSalarial.Text) = 0 Then
                Exit Sub
            End If

            '
            ' Se existir alguma inconsistência não permite sair.
            '
            If Not supCreateRecordset("SELECT * " & vbNewLine & _
                                  "                             FROM CargoSalarioFaixa " & vbNewLine & _
                                  "                            WHERE cdCargo              = " & Val(mskcdCargoPromocao.Text) & " " & vbNewLine & _
                                  "                              AND cdEstruturaSalarial  = " & Val(mskcdEstruturaSalarial.Text) & " " & vbNewLine & _
                                  "                              AND cdGrupoFaixaSalarial = " & Val(mskcdGrupoFaixaSalarial.Text) & "", cINICIALIZA_CONTADOR, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenDynamic, glbPlataforma, objCargoSalarioFaixa) Then
                ' If the recordset cannot be opened, the handler leaves silently without a
                ' message, and focus is not forced back.
                Exit Sub
            End If

            ' EOF right after opening means no row matches all three codes, for example position
            ' 5, structure 2 and group 3 with no such CargoSalarioFaixa row.
            If objCargoSalarioFaixa.EOF = True Then
                supSMsgBox("Grupo de Faixas não cadastrado.", vbExclamation + vbOKOnly)
                supVoltaCampo(mskcdGrupoFaixaSalarial)
            End If

            objCargoSalarioFaixa.Close()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the range sequence number against SalarioFaixa for the structure and group codes
    ''' already on the screen, so those fields must hold their final values before this one is left.
    ''' </summary>
    Public Sub mskcdSequenciaFaixa_Leave()
        Dim objSalarioFaixa As VBLibrary.DAORecordset

        Const cINICIALIZA_CONTADOR = 0

        Try
            If supValidaCampo(mskcdSequenciaFaixa) = False Then
                Exit Sub
            End If

            ' Zero or non-numeric input skips the check, so the sequence stays optional.
            If Val(mskcdSequenciaFaixa.Text) = 0 Then
                Exit Sub
            End If

            If Not supCreateRecordset("SELECT * " & vbNewLine & _
                                  "                             FROM SalarioFaixa " & vbNewLine & _
                                  "                            WHERE cdEstruturaSalarial  = " & Val(mskcdEstruturaSalarial.Text) & " " & vbNewLine & _
                                  "                              AND cdGrupoFaixaSalarial = " & Val(mskcdGrupoFaixaSalarial.Text) & "  " & vbNewLine & _
                                  "                              AND nrSequenciaFaixa     = " & Val(mskcdSequenciaFaixa.Text) & "", cINICIALIZA_CONTADOR, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenDynamic, glbPlataforma, objSalarioFaixa) Then
                Exit Sub
            End If

            ' No matching SalarioFaixa row means the sequence does not exist in that structure and
            ' group, so the user is sent back to the field.
            If objSalarioFaixa.EOF = True Then
                supSMsgBox("Faixa Salarial inválida.", vbExclamation + vbOKOnly)
                supVoltaCampo(mskcdSequenciaFaixa)
                Exit Sub
            End If

            objSalarioFaixa.Close()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the position type description; unlike the CBO group, an empty type is accepted and
    ''' simply clears the description.
    ''' </summary>
    Public Sub mskcdTipoCargo_Leave()
        Try
            If supValidaCampo(mskcdTipoCargo) = False Then
                Exit Sub
            End If

            If mskcdTipoCargo.Text = "" Then
                mskcdTipoCargo.Description = ""
            Else
                ' Val turns the text into a number before it is placed in the SQL of
                ' ProcuraTipoCargo, which appends its argument as it is.
                mskcdTipoCargo.Description = ProcuraTipoCargo(Val(mskcdTipoCargo.Text))
                If mskcdTipoCargo.Description = "" Then
                    supSMsgBox("Tipo de Cargo não cadastrado.", vbExclamation + vbOKOnly)
                    supVoltaCampo(mskcdTipoCargo)
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the deactivation date and applies several rules in order: the lower year bound, a
    ''' real date, not before the creation date, the eSocial past-date rule, and no active
    ''' employees. Only when the date is valid does it enable the eSocial legal-act command.
    ''' </summary>
    Public Sub mskdtDesativacao_Leave()
        Dim objFuncionario As VBLibrary.DAORecordset

        Const cINICIALIZA_CONTADOR = 0

        Try
            If supValidaCampo(mskdtDesativacao) = False Then
                Exit Sub
            End If

            '
            ' Se esta vazio é porque não é uma desativacao
            ' 
            If mskdtDesativacao.Text = "" Then
                Exit Sub
            End If

            ' Format6 with "yyyymm" turns the date into a number such as 175301 for January 1753,
            ' and anything below 175302 is rejected.
            If CDbl(Format6(mskdtDesativacao.Text, "yyyymm", 0, 0)) < 175302 Then
                supSMsgBox("Data da Desativação não pode ser menor que 01/01/1753 (" & mskdtDesativacao.Text & ").", vbExclamation + vbOKOnly)
                supVoltaCampo(mskdtDesativacao)
                Exit Sub
            End If

            ' This second guard reads the year straight from the text. With the dd/mm/yyyy layout
            ' the messages use, "15/03/1700" gives 1700, which is rejected even if the
            ' format-based check above read the date differently.
            If CDbl(Mid$(mskdtDesativacao.Text, 7)) < 1753 Then
                supSMsgBox("Data da Desativação não pode ser menor que 01/01/1753 (" & mskdtDesativacao.Text & ").", vbExclamation + vbOKOnly)
                supVoltaCampo(mskdtDesativacao)
                Exit Sub
            End If

            '
            ' Validação da Data da Desativação.
            '
            If mskdtDesativacao.Text <> "" Then
                If Not (IsDate6(mskdtDesativacao.Text)) Then
                    supSMsgBox("Data inválida.", vbExclamation + vbOKOnly)
                    supVoltaCampo(mskdtDesativacao)
                    Exit Sub
                ElseIf IsDate6(mskdtLeiCargo.Text) Then
                    ' An earlier date than the creation date shows a warning and leaves without
                    ' supVoltaCampo, and the employee and eSocial steps below are not reached.
                    If CDate6(mskdtDesativacao.Text) < CDate6(mskdtLeiCargo.Text) Then
                        supSMsgBox("Data da Desativação é menor que a Data de Criação (" & mskdtDesativacao.Text & ").", vbExclamation + vbOKOnly)
                        Exit Sub
                    End If
                End If

                ' A past date is refused only when the eSocial S1000 initial load exists and
                ' locGuardaDtDesativacao does not hold a date, so a position that already had a
                ' deactivation date can keep a past one.
                If eSocialFila.TemCargaInicialS1000 = True And _
                   CDate6(mskdtDesativacao.Text) < CDate6(Today) And _
                   IsDate(locGuardaDtDesativacao) = False Then
                    supSMsgBox("Data da Desativação é menor que a Data Atual.", vbExclamation + vbOKOnly)
                    supVoltaCampo(mskdtDesativacao)
                    Exit Sub
                End If
            End If

            '
            ' Só irá permitir a desativação se todos os funcionários de um cargo estiverem desativados.
            ' Obs: NÃO PODE HAVER CARGO DESATIVADO COM FUNCIONÁRIOS ATIVOS.
            '
            If mskdtDesativacao.Text <> "" And mskCdCargo.Text <> "" Then
                '
                ' Se existir alguma inconsistência não permite sair.
                '
                If Not supCreateRecordset("SELECT cdMatricula " & vbNewLine & _
                                      "                                 FROM Funcionario, Cargo  " & vbNewLine & _
                                      "                                WHERE CARGO.cdCargo       = FUNCIONARIO.cdCargo  " & vbNewLine & _
                                      "                                  AND dtRescisao          IS NULL " & vbNewLine & _
                                      "                                  AND Funcionario.cdcargo = " & Val(mskCdCargo.Text) & "", cINICIALIZA_CONTADOR, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenDynamic, glbPlataforma, objFuncionario) Then
                    Exit Sub
                End If

                ' A single active employee is enough to block the deactivation, and the recordset
                ' is closed on this path too before leaving.
                If objFuncionario.EOF = False Then
                    supSMsgBox("Existem funcionários ativos com este Cargo, não é possível desativá-lo.", vbExclamation + vbOKOnly)
                    supVoltaCampo(mskdtDesativacao)
                    objFuncionario.Close()
                    Exit Sub
                End If

                objFuncionario.Close()
            End If

            '
            ' Liberação do comando para geração do Evento do eSocial.
            '
            If IsDate6(mskdtDesativacao.Text) Then
                cmdAtoLegalESocial.Enabled = True
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the creation or law date: the same 1753 lower bound as the deactivation date, plus
    ''' a non-blocking warning for future dates.
    ''' </summary>
    Public Sub mskdtLeiCargo_Leave()
        Try
            If supValidaCampo(mskdtLeiCargo) = False Then
                Exit Sub
            End If

            If mskdtLeiCargo.Text = "" Then
                Exit Sub
            End If

            ' A date before February 1753 gives a yyyymm value under 175302, for example 175212,
            ' and is rejected.
            If CDbl(Format6(mskdtLeiCargo.Text, "yyyymm", 0, 0)) < 175302 Then
                supSMsgBox("Data da Criação não pode ser menor que 01/01/1753 (" & mskdtLeiCargo.Text & ").", vbExclamation + vbOKOnly)
                supVoltaCampo(mskdtLeiCargo)
                Exit Sub
            End If

            If CDbl(Mid$(mskdtLeiCargo.Text, 7)) < 1753 Then
                supSMsgBox("Data da Criação não pode ser menor que 01/01/1753 (" & mskdtLeiCargo.Text & ").", vbExclamation + vbOKOnly)
                supVoltaCampo(mskdtLeiCargo)
                Exit Sub
            End If

            '
            ' Validação da Data Criação.
            '
            If mskdtLeiCargo.Text <> "" Then
                If CDate6(mskdtLeiCargo.Text) > CDate6(Now) Then
                    supSMsgBox("Atenção: A Data da Lei é maior do que a Data Atual.", vbExclamation + vbOKOnly)
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Only negative month counts are refused. Blank or non-numeric text gives Val 0 and is
    ''' accepted.
    ''' </summary>
    Public Sub mskNroMeses_Leave()
        Try
            If supValidaCampo(mskNroMeses) = False Then
                Exit Sub
            End If

            If Val(mskNroMeses.Text) < 0 Then
                supSMsgBox("Número de Meses inválido.", vbExclamation + vbOKOnly)
                supVoltaCampo(mskNroMeses)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the captions for the position listing: grouping by numeric or alphabetical order, with
    ''' the in-use checkbox hidden.
    ''' </summary>
    Public Sub optCargo_Click()
        Try
            ' Captions are changed only in the desktop environment, but the visibility below is
            ' applied in every environment.
            If supAmbienteDesktop() = True Then
                CObj(fraGrupo).Caption = "Grupo"
                CObj(fraCargo).Caption = "Cargo"

                CObj(optGrupoNumerica).Caption = "Numérica"
                CObj(optGrupoAlfabetica).Caption = "Alfabética"
            End If

            '
            ' Invisibilidade do elemento chkEmUso.
            '
            chkEmUso.Visible = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Reuses the frames for the salary-range listing, where the grouping options mean the range's
    ''' origin, either the salary group or the employees.
    ''' </summary>
    Public Sub optFaixa_Click()
        Try
            If supAmbienteDesktop() = True Then
                CObj(fraGrupo).Caption = "Origem da Faixa"
                CObj(fraCargo).Caption = "Classificação"

                CObj(optGrupoNumerica).Caption = "Grupo Salarial"
                CObj(optGrupoAlfabetica).Caption = "Funcionários"

                ' The checkbox caption is set here even though the checkbox is hidden right after,
                ' so the text is ready when another handler shows it.
                CObj(chkEmUso).Caption = "Listar todas as faixas do grupo"
            End If

            '
            ' Invisibilidade do elemento chkEmUso.
            '
            chkEmUso.Visible = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Switches the frames to the function listing, where the two options choose the ordering
    ''' "Função / Cargo" or "Cargo / Função" and the in-use filter is offered.
    ''' </summary>
    Public Sub optFuncao_Click()
        Try
            If supAmbienteDesktop() = True Then
                CObj(fraGrupo).Caption = "Formato"
                CObj(fraCargo).Caption = "Classificação"

                CObj(optGrupoNumerica).Caption = "Função / Cargo"
                CObj(optGrupoAlfabetica).Caption = "Cargo / Função"

                CObj(chkEmUso).Caption = "Listar somente em uso"
            End If

            '
            ' Visibilidade do elemento chkEmUso.
            '
            chkEmUso.Visible = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Re-applies the checkbox visibility when the second grouping option is clicked. If neither
    ''' optFaixa nor optFuncao is selected, the visibility is left as it was.
    ''' </summary>
    Public Sub optGrupoAlfabetica_Click()
        Try
            '
            ' Visibilidade do elemento chkEmUso.
            '
            If optFaixa.Value = True Then
                chkEmUso.Visible = False
            ElseIf optFuncao.Value = True Then
                chkEmUso.Visible = True
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on focus entry, not on click, and shows the checkbox for every listing type except
    ''' position and salary range.
    ''' </summary>
    Public Sub optGrupoNumerica_Enter()
        Try
            '
            ' Visibilidade do elemento chkEmUso.
            '
            If optCargo.Value = True Or _
                optFaixa.Value = True Then
                chkEmUso.Visible = False
            Else
                chkEmUso.Visible = True
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region

#Region " Procedimentos Extras"
    ''' <summary>
    ''' Sets campo6 to "S" on each locFuncoes entry whose non-blank campo1 appears in
    ''' locArrayFuncao. Both arrays are walked from index 1 up to UBound6.
    ''' </summary>
    Private Sub PintaGridFuncao()
        Dim intContaFuncao As Short
        Dim intContaArrayFuncao As Short

        For intContaFuncao = 1 To UBound6(locFuncoes, 1)
            For intContaArrayFuncao = 1 To UBound6(locArrayFuncao, 1)
                ' A blank campo1 never matches, and entries without a match keep their earlier
                ' campo6 value because nothing resets it here. For example, if campo1 "12" is
                ' found at any position in locArrayFuncao, that entry gets "S".
                If Trim$(locFuncoes(intContaFuncao).campo1) <> "" And _
                   locFuncoes(intContaFuncao).campo1 = locArrayFuncao(intContaArrayFuncao) Then
                    locFuncoes(intContaFuncao).campo6 = "S"
                    ' Stops at the first match, because one hit is enough to mark the function.
                    Exit For
                End If
            Next intContaArrayFuncao
        Next intContaFuncao

    End Sub

    ''' <summary>
    ''' Returns -1, the VB True value stored as Short, when at least one employee has this position
    ''' code. It returns 0 when none does or when the query cannot be opened.
    ''' </summary>
    Private Function ProcuraCargoFuncionario(ByVal mskCdCargo As Object) As Short
        Const cINICIALIZA_CONTADOR = 0
        Dim objCargoFuncionario As VBLibrary.DAORecordset

        ProcuraCargoFuncionario = 0

        ' The parameter is turned into a number with Val, so a blank or non-numeric value searches
        ' for position 0.
        If Not supCreateRecordset("SELECT CdCargo " & vbNewLine & _
                              "                         FROM Funcionario " & vbNewLine & _
                              "                        WHERE CdCargo = " & Val(mskCdCargo) & "", cINICIALIZA_CONTADOR, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenDynamic, glbPlataforma, objCargoFuncionario) Then
            Exit Function
        End If

        If objCargoFuncionario.EOF = False Then
            ProcuraCargoFuncionario = -1
        End If

        objCargoFuncionario.Close()

    End Function

    ''' <summary>
    ''' Same -1/0 convention as ProcuraCargoFuncionario, here checking whether any MovimentoAtoLegal
    ''' row refers to the position.
    ''' </summary>
    Private Function ProcuraCargoAtoLegal(ByVal mskCdCargo As Object) As Short
        Const cINICIALIZA_CONTADOR = 0
        Dim objCargoAtoLegal As VBLibrary.DAORecordset

        ProcuraCargoAtoLegal = 0

        If Not supCreateRecordset("SELECT CdCargo " & vbNewLine & _
                              "                         FROM MovimentoAtoLegal " & vbNewLine & _
                              "                        WHERE CdCargo = " & Val(mskCdCargo) & "", cINICIALIZA_CONTADOR, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenDynamic, glbPlataforma, objCargoAtoLegal) Then
            Exit Function
        End If

        If objCargoAtoLegal.EOF = False Then
            ProcuraCargoAtoLegal = -1
        End If

        objCargoAtoLegal.Close()

    End Function

    ''' <summary>
    ''' Returns True when CONC_Cargo has a row for the position and False when it has none. If the
    ''' query cannot be opened, the initial True is what comes back.
    ''' </summary>
    Private Function ProcuraCargoConcurso(ByVal mskCdCargo As Object) As Boolean
        Const cINICIALIZA_CONTADOR = 0
        Dim objCargoConcurso As VBLibrary.DAORecordset

        ProcuraCargoConcurso = True

        If Not supCreateRecordset("SELECT cdCargo " & vbNewLine & _
                              "                         FROM CONC_Cargo " & vbNewLine & _
                              "                        WHERE cdCargo = " & Val(mskCdCargo) & "", cINICIALIZA_CONTADOR, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenDynamic, glbPlataforma, objCargoConcurso) Then
            Exit Function
        End If

        If objCargoConcurso.EOF = False Then
            ProcuraCargoConcurso = True
        Else
            ProcuraCargoConcurso = False
        End If

        objCargoConcurso.Close()

    End Function

    ''' <summary>
    ''' Returns the group's dsCargoGrupo, or an empty string when the group is missing or the query
    ''' fails, so callers cannot tell those two cases apart.
    ''' </summary>
    Private Function ProcuraCargoGrupo(ByVal mskcdCargoGrupo As Object) As String
        Const cINICIALIZA_CONTADOR = 0
        Dim objCargoGrupo As VBLibrary.DAORecordset

        ProcuraCargoGrupo = ""

        If Not supCreateRecordset("SELECT dsCargoGrupo " & vbNewLine & _
                              "                         FROM CargoGrupo " & vbNewLine & _
                              "                        WHERE cdCargoGrupo = " & Val(mskcdCargoGrupo) & "", cINICIALIZA_CONTADOR, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenDynamic, glbPlataforma, objCargoGrupo) Then
            Exit Function
        End If

        If objCargoGrupo.EOF = False Then
            ProcuraCargoGrupo = objCargoGrupo!dsCargoGrupo.Value
        End If

        objCargoGrupo.Close()

    End Function

    ''' <summary>
    ''' Uses RecordCount rather than EOF to detect rows in HistoricoCargo, and returns -1 when there
    ''' is at least one and 0 otherwise.
    ''' </summary>
    Private Function ProcuraCargoHistoricoCargo(ByVal mskCdCargo As Object) As Short
        Const cINICIALIZA_CONTADOR = 0
        Dim objCargoHistoricoCargo As VBLibrary.DAORecordset

        ProcuraCargoHistoricoCargo = 0

        If Not supCreateRecordset("SELECT CdCargo " & vbNewLine & _
                              "                         FROM HistoricoCargo " & vbNewLine & _
                              "                        WHERE CdCargo = " & Val(mskCdCargo) & "", cINICIALIZA_CONTADOR, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenDynamic, glbPlataforma, objCargoHistoricoCargo) Then
            Exit Function
        End If

        If objCargoHistoricoCargo.RecordCount > 0 Then
            ProcuraCargoHistoricoCargo = -1
        End If

        objCargoHistoricoCargo.Close()

    End Function

    ''' <summary>
    ''' Looks up the CBO occupation description by group plus occupation code. Unlike the position
    ''' tables, this queries glbDatabase rather than the company database.
    ''' </summary>
    Private Function ProcuraCboCargo(ByVal mskCdGrupoCboCargo, ByVal mskCdCboCargo) As String
        Const cINICIALIZA_CONTADOR = 0
        Dim objCboCargo As VBLibrary.DAORecordset

        ProcuraCboCargo = ""

        If Not supCreateRecordset("SELECT DsCboCargo " & vbNewLine & _
                              "                         FROM CboCargo" & vbNewLine & _
                              "                        WHERE CdGrupoCboCargo = " & Val(mskCdGrupoCboCargo) & " " & vbNewLine & _
                              "                          AND CdCboCargo      = " & Val(mskCdCboCargo) & "", cINICIALIZA_CONTADOR, glbDatabase, glbDataBaseODBC, rdOpenDynamic, glbPlataforma, objCboCargo) Then
            Exit Function
        End If

        If objCboCargo.EOF = False Then
            ProcuraCboCargo = objCboCargo!dsCboCargo.Value
        End If

        objCboCargo.Close()

    End Function

    ''' <summary>
    ''' In the CboCargo94 table the group code is text, so it is quoted and any single quote is
    ''' doubled, while the occupation code is still passed through Val.
    ''' </summary>
    Private Function ProcuraCboCargo94(ByVal txtCdGrupoCboCargo94, ByVal mskCdCboCargo94) As String
        Const cINICIALIZA_CONTADOR = 0
        Dim objCboCargo94 As VBLibrary.DAORecordset

        ProcuraCboCargo94 = ""

        If Not supCreateRecordset("SELECT DsCboCargo " & vbNewLine & _
                              "                         FROM CboCargo94 " & vbNewLine & _
                              "                        WHERE CdGrupoCboCargo = '" & Replace(txtCdGrupoCboCargo94 & "", "'", "''") & "' " & vbNewLine & _
                              "                          AND CdCboCargo      = " & Val(mskCdCboCargo94) & "", cINICIALIZA_CONTADOR, glbDatabase, glbDataBaseODBC, rdOpenDynamic, glbPlataforma, objCboCargo94) Then
            Exit Function
        End If

        If objCboCargo94.EOF = False Then
            ProcuraCboCargo94 = objCboCargo94!dsCboCargo.Value
        End If

        objCboCargo94.Close()

    End Function

    ''' <summary>
    ''' Returns the CBO group description from the shared database. It is used by
    ''' mskCdGrupoCboCargo_Leave, where an empty result means the group is not registered.
    ''' </summary>
    Private Function ProcuraGrupoCboCargo(ByVal mskCdGrupoCboCargo) As String
        Const cINICIALIZA_CONTADOR = 0
        Dim objGrupoCboCargo As VBLibrary.DAORecordset

        ProcuraGrupoCboCargo = ""

        If Not supCreateRecordset("SELECT DsGrupoCboCargo " & vbNewLine & _
                              "                         FROM GrupoCboCargo " & vbNewLine & _
                              "                        WHERE CdGrupoCboCargo = " & Val(mskCdGrupoCboCargo) & "", cINICIALIZA_CONTADOR, glbDatabase, glbDataBaseODBC, rdOpenDynamic, glbPlataforma, objGrupoCboCargo) Then
            Exit Function
        End If

        If objGrupoCboCargo.EOF = False Then
            ProcuraGrupoCboCargo = objGrupoCboCargo!dsGrupoCboCargo.Value
        End If

        objGrupoCboCargo.Close()

    End Function

    ''' <summary>
    ''' Text-keyed counterpart of ProcuraGrupoCboCargo for the GrupoCboCargo94 table, with quotes
    ''' doubled the same way as in ProcuraCboCargo94.
    ''' </summary>
    Private Function ProcuraGrupoCboCargo94(ByVal txtCdGrupoCboCargo94) As String
        Const cINICIALIZA_CONTADOR = 0
        Dim objGrupoCboCargo94 As VBLibrary.DAORecordset

        ProcuraGrupoCboCargo94 = ""

        If Not supCreateRecordset("SELECT DsGrupoCboCargo" & vbNewLine & _
                              "                         FROM GrupoCboCargo94 " & vbNewLine & _
                              "                        WHERE CdGrupoCboCargo = '" & Replace(txtCdGrupoCboCargo94 & "", "'", "''") & "'", cINICIALIZA_CONTADOR, glbDatabase, glbDataBaseODBC, rdOpenDynamic, glbPlataforma, objGrupoCboCargo94) Then
            Exit Function
        End If

        If objGrupoCboCargo94.EOF = False Then
            ProcuraGrupoCboCargo94 = objGrupoCboCargo94!dsGrupoCboCargo.Value
        End If

        objGrupoCboCargo94.Close()

    End Function

    ''' <summary>
    ''' Returns dsTipoCargo for the given type, or an empty string. The argument goes into the SQL
    ''' without Val, so callers pass a number, as mskcdTipoCargo_Leave does.
    ''' </summary>
    Private Function ProcuraTipoCargo(ByVal PTipoCargo) As String
        Const cINICIALIZA_CONTADOR = 0
        Dim objTipoCargo As VBLibrary.DAORecordset

        ProcuraTipoCargo = ""

        If Not supCreateRecordset("SELECT * " & vbNewLine & _
                              "                         FROM TipoCargo " & vbNewLine & _
                              "                        WHERE cdTipoCargo = " & PTipoCargo & "", cINICIALIZA_CONTADOR, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenDynamic, glbPlataforma, objTipoCargo) Then
            Exit Function
        End If

        If objTipoCargo.EOF = False Then
            ProcuraTipoCargo = objTipoCargo!dsTipoCargo.Value
        End If

        objTipoCargo.Close()

    End Function
#End Region

End Class
