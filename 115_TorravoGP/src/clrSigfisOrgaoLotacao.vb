' Lets the user link each lotação of the default organogram at a chosen level, or the company as
' one entry, to an órgão code. It saves those links to SigfisOrgaoLotacao and the composition
' settings to SigfisInstalacao. Form_Load reads the saved settings, picks company or lotação mode
' from the stored level and calls CarregaLotacao, which fills two parallel arrays from the
' database. Each entry gets its stored órgão code, or one built from the code, name or sigla as
' the checkboxes dictate. The grid is virtual: trgOrgao_Fetch reads the arrays and
' trgOrgao_CellValidate writes edits back into glfOrgao. sbbButtonBar_Grava replaces all link rows
' with the array contents and writes the settings row in one transaction; glfInQuebra carries the
' chosen level between handlers, with 0 meaning company mode.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUGRID
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

''' <summary>
''' Controller for the form passed to the constructor; the WithEvents fields at the end are the
''' form's controls whose events it handles.
''' </summary>
Public Class clrSigfisOrgaoLotacao

Inherits SUControlador

    ''' <summary>
    ''' Órgão code shown in grid column 3 for each entry; element i belongs to glfLotacao(i),
    ''' entries start at index 1 and index 0 stays unused.
    ''' </summary>
    Private glfOrgao() As String
    ''' <summary>
    ''' Per entry, campo1 holds the code as displayed (masked in lotação mode) and campo2 the name;
    ''' trgOrgao_Fetch reads them for columns 1 and 2.
    ''' </summary>
    Private glfLotacao() As typQualquer
    ''' <summary>
    ''' Unmasked lotação code of the row being loaded, used as the lookup key; a blank code is
    ''' replaced by a single space first.
    ''' </summary>
    Private glfTeste As String = ""
    ''' <summary>
    ''' Display mask for lotação codes of the default organogram, read once in Form_Load and applied
    ''' through supEditaMascara.
    ''' </summary>
    Private glfMascara As String = ""
    ''' <summary>
    ''' Level the list is built at; 0 or less selects company mode with a single entry. It comes
    ''' from the saved settings or mskcdNivel_Leave, and optEmpresa_Click and Exclui reset it to 0.
    ''' </summary>
    Private glfInQuebra As Short
    ''' <summary>
    ''' Organogram read from the Empresa table, used to filter both levels and lotações.
    ''' </summary>
    Private glfCdOrganograma As Short
    ''' <summary>
    ''' Passed to supTiraMascara on every unmasking call.
    ''' </summary>
    Private glfRetorno As Short
    ''' <summary>
    ''' Nonzero when Form_Load found saved links in company mode; makes Grava log "ALT" instead of
    ''' "INC".
    ''' </summary>
    Private glfStatusLog As Short
    Private glfCodigo As Short
    Private glfNome As Short
    ''' <summary>
    ''' Mask flag from the settings; a nonzero value selects optComMascara in Form_Load.
    ''' </summary>
    Private glfComMascara As Short
    Private glfAbreviado As Short
    Private glfOptEmpresa As Short
    Private glfOptLotacao As Short
    Private glfNivel As Short
    ''' <summary>
    ''' True only while Form_Load runs its first CarregaLotacao, which then skips the input checks;
    ''' set to 0 afterwards so later loads validate.
    ''' </summary>
    Private glfPriVez As Short
    ''' <summary>
    ''' Not assigned in this class, so the settings rows inserted by Grava and GravaIndicador get
    ''' the field's default of 0.
    ''' </summary>
    Private glfCdPrefixoMatricula As Short
    ''' <summary>
    ''' Rebuilds glfLotacao and glfOrgao and refreshes the grid. An entry takes its órgão from
    ''' SigfisOrgaoLotacao when a row exists. Otherwise the órgão is built from the code (masked or
    ''' not) and/or the name or sigla. The parts are joined by "-" when optComMascara is on and by a
    ''' space otherwise, then cut to 40 characters. Example: unmasked code "0102", sigla "ADM",
    ''' abbreviated on, no mask gives "0102 ADM".
    ''' </summary>
    Private Sub CarregaLotacao()

        Dim rs As DAORecordset
        Dim rsInstalacao As DAORecordset

        Try
            ' Emptying the arrays and grid first means every early exit below leaves an empty grid
            ' rather than stale rows.
            ReDim glfLotacao(0)
            ReDim glfOrgao(0)

            trgOrgao.Rows = UBound6(glfLotacao, 1)
            trgOrgao.Refresh(0)

            ' The checks are skipped on the first load from Form_Load, where the choices come from
            ' the saved settings.
            If Not glfPriVez Then

                If glfInQuebra > 0 Then
                    If Val(mskCdNivel.Text) = 0 Then
                        supSMsgBox("Informe o nível da lotação.", vbExclamation + vbOKOnly)
                        supVoltaCampo(mskCdNivel)
                        Exit Sub
                    End If
                End If

                If chkCodigo.Value = 0 And chkNome.Value = 0 Then
                    supSMsgBox("Uma das opções do campo Composto de deve ser escolhida.", vbExclamation + vbOKOnly)
                    supVoltaCampo(chkCodigo)
                    Exit Sub
                End If

                If chkCodigo.Value <> 0 Then
                    ' The mask choice is only required in lotação mode; company mode keeps both
                    ' mask options off.
                    If glfInQuebra > 0 Then
                        If optComMascara.Value = False And optSemMascara.Value = False Then
                            supSMsgBox("Falta Indicar a composição do código lotação.", vbExclamation + vbOKOnly)
                            supVoltaCampo(chkCodigo)
                            Exit Sub
                        End If
                    End If
                End If

            End If

            'Se o nível da lotação não foi informado
            'carrega o órgão como a empresa
            If glfInQuebra <= 0 Then

                ' Company mode holds exactly one entry, at index 1.
                ReDim glfLotacao(1)
                ReDim glfOrgao(1)

                'Carrega vetor com o código e o nome da empresa
                glfLotacao(1).campo1 = Str6(glbCdEmpresa) 'Código
                glfLotacao(1).campo2 = glbNomeEmpresa 'Nome

                If Trim(glfTeste) = "" Then glfTeste = Space(1)

                'Procura se já foi colocado algum orgão para a empresa
                If Not supCreateRecordset("SELECT * FROM SigfisOrgaoLotacao ", 0,
                                          glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                          TipoRecordset.Leitura, glbPlataforma, rsInstalacao) Then Exit Sub

                ' No filter is used, so the first link row read, whatever its lotação, supplies
                ' the company's órgão; composition runs only when the table is empty.
                If Not rsInstalacao.EOF Then

                    'Se já existe órgão gravado, carrega
                    If Not IsNull(rsInstalacao("cdOrgao").Value) Then
                        ' A stored null leaves the órgão empty instead of composing one.
                        glfOrgao(1) = rsInstalacao("cdOrgao").Value
                    End If

                Else
                    If chkCodigo.Value <> 0 Then
                        glfOrgao(1) = glfLotacao(1).campo1
                    End If

                    If chkNome.Value <> 0 Then
                        If chkAbreviado.Value <> 0 Then 'Nome Reduzido
                            ' BuscaDescricao returns the company's reduced name (naEmpresa) or
                            ' full name (nmEmpresa) into glbItemSelect, which the next step
                            ' appends.
                            glbItemSelect = BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "naEmpresa", "")
                        Else
                            glbItemSelect = BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "nmEmpresa", "")
                        End If

                        ' The separator is a space unless optComMascara is set, then "-"; Mid
                        ' keeps at most the first 40 characters of the joined text.
                        glfOrgao(1) = Mid(glfOrgao(1) & If(Not optComMascara.Value, " ", "-") & glbItemSelect, 1, 40)
                    End If
                End If

                ' Company mode has no level or mask choice, so those controls are hidden or
                ' disabled.
                mskCdNivel.Visible = False
                optComMascara.Enabled = False
                optSemMascara.Enabled = False
            Else 'Se informou o nível da lotação carrega o órgão com a lotação das quantidade de níveis informados
                ' Shows the stored or typed level in the field; the next check rejects a level of
                ' 0.
                mskCdNivel.Text = glfInQuebra

                If Val(mskCdNivel.Text) = 0 Then
                    supSMsgBox("Informe o nível da lotação.", vbExclamation + vbOKOnly)
                    supVoltaCampo(mskCdNivel)
                    Exit Sub
                End If

                'Carrega o vetor com as lotações de acordo com o nível informado
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                If mskCdNivel.Text = "0" Then mskCdNivel.Text = "1"
                ' Refreshes the level description shown beside the field.
                mskCdNivel.Description = ProcuraNivel(glfCdOrganograma, mskCdNivel.Text)

                ' Loads the lotações of the default organogram at the chosen level in code order;
                ' grid rows follow this order.
                If Not supCreateRecordset(String.Format("SELECT *" & vbCrLf & _
                                          "                FROM Lotacao" & vbCrLf & _
                                          "                WHERE cdOrganograma = {0} AND NrNivel = {1}" & vbCrLf & _
                                          "                ORDER BY CdLotacao", glfCdOrganograma, Val(mskCdNivel.Text)), 0, _
                                          glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, rs) Then
                    Exit Sub
                End If

                ' Sized from RecordCount so entries 1 through RecordCount line up with the loop
                ' below.
                ReDim glfLotacao(rs.RecordCount)
                ReDim glfOrgao(rs.RecordCount)

                For i = 1 To rs.RecordCount

                    'Carrega vetor com o código e o nome da lotação
                    glfLotacao(i).campo1 = supEditaMascara(rs("cdLotacao").Value, glfMascara) 'Código
                    glfLotacao(i).campo2 = rs("nmLotacao").Value 'Nome

                    ' The unmasked code is the key in SigfisOrgaoLotacao and the form Grava writes
                    ' back; a blank code becomes one space so the key is never empty.
                    glfTeste = supTiraMascara(rs("cdLotacao").Value, glfRetorno)
                    If Trim(glfTeste) = "" Then glfTeste = Space(1)

                    'Procura se já foi colocado algum orgão para a lotação
                    If Not supCreateRecordset(String.Format("SELECT *" & vbCrLf & _
                                              "                    FROM SigfisOrgaoLotacao" & vbCrLf & _
                                              "                    WHERE CdLotacao = '{0}'", glfTeste.Replace("'", "''")), 0, _
                                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, rsInstalacao) Then
                        Exit Sub
                    End If

                    ' As in company mode, a stored link wins even when its value is null;
                    ' composition only fills lotações with no row.
                    If Not rsInstalacao.EOF Then

                        'Se já existe órgão gravado, carrega
                        If Not IsNull(rsInstalacao("cdOrgao").Value) Then
                            glfOrgao(i) = rsInstalacao("cdOrgao").Value
                        End If

                    Else

                        If chkCodigo.Value <> 0 Then
                            ' With the mask the órgão starts with the displayed code (campo1);
                            ' without it, with the unmasked code.
                            If optComMascara.Value = True Then
                                glfOrgao(i) = glfLotacao(i).campo1
                            Else
                                glfOrgao(i) = glfTeste
                            End If
                        End If

                        If chkNome.Value <> 0 Then
                            If chkAbreviado.Value <> 0 Then 'Nome Reduzido
                                ' Appends the sigla (SgLotacao) when the abbreviated option is on,
                                ' else the full name, with the same separator rule and
                                ' 40-character cap as company mode.
                                glfOrgao(i) = Mid(glfOrgao(i) & If(Not optComMascara.Value, " ", "-") & rs("SgLotacao").Value, 1, 40)
                            Else
                                glfOrgao(i) = Mid(glfOrgao(i) & If(Not optComMascara.Value, " ", "-") & rs("nmLotacao").Value, 1, 40)
                            End If
                        End If

                    End If

                    ' Moves the recordset in step with i, so record k fills entry k.
                    rs.MoveNext()

                Next

                rs.Close()

                ' Lotação mode shows the level field and enables the mask options that company
                ' mode turns off.
                mskCdNivel.Visible = True
                optComMascara.Enabled = True
                optSemMascara.Enabled = True

            End If

            ' The grid row count is the array's upper bound, i.e. the number of entries.
            trgOrgao.Rows = UBound6(glfLotacao, 1)
            trgOrgao.Refresh(0)
            supTGPosicionaUltimaLinha(trgOrgao)

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Finally
            ' Closes the link recordset on every path, including the early exits.
            If rsInstalacao IsNot Nothing Then rsInstalacao.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Only yields to pending events; the grid is reloaded when focus leaves the checkbox.
    ''' </summary>
    Public Sub chkAbreviado_Click()

        Try
            DoEvents6()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub chkAbreviado_Enter()

    End Sub
    ''' <summary>
    ''' Reloads the grid with the new composition when focus leaves, but only while the name part is
    ''' on and focus has not moved to another composition or mode control, so moving among those
    ''' controls causes no reload.
    ''' </summary>
    Public Sub chkAbreviado_Leave()

        Try
            If chkNome.Value = 0 Then Exit Sub
            If Form.ActiveControl6 Is chkCodigo Then Exit Sub
            If Form.ActiveControl6 Is chkNome Then Exit Sub
            If Form.ActiveControl6 Is optEmpresa Then Exit Sub
            If Form.ActiveControl6 Is optLotacao Then Exit Sub
            If Form.ActiveControl6 Is optComMascara Then Exit Sub
            If Form.ActiveControl6 Is optSemMascara Then Exit Sub

            ' supValidaCampo gates the reload; a failed validation leaves the grid as it was.
            If Not supValidaCampo(chkAbreviado) Then Exit Sub

            Call CarregaLotacao()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Acts only on a user click: after DoEvents6 the checkbox must be the active control, so
    ''' values set by code do not run this logic.
    ''' </summary>
    Public Sub chkCodigo_Click()

        Try
            DoEvents6()

            If Form.ActiveControl6 IsNot chkCodigo Then Exit Sub

            'Verifica se nível da lotação foi informado
            If optLotacao.Value Then
                ' In lotação mode the level must be set first; focus returns to the level field.
                If Val(mskCdNivel.Text) = 0 Then
                    supSMsgBox("Informe o nível.", vbExclamation + vbOKOnly)
                    supVoltaCampo(mskCdNivel)
                    Exit Sub
                End If
            End If

            ' Without the code part there is no mask choice. Checking it defaults to "sem máscara"
            ' in lotação mode, while company mode keeps both options off and disabled.
            If chkCodigo.Value = 0 Then
                glfComMascara = 0
                optComMascara.Value = False
                optSemMascara.Value = False
                optComMascara.Enabled = False
                optSemMascara.Enabled = False
            Else
                glfComMascara = 0
                optComMascara.Value = False
                optSemMascara.Value = True
                optComMascara.Enabled = True
                optSemMascara.Enabled = True

                If optEmpresa.Value Then
                    glfComMascara = 0
                    optSemMascara.Value = False
                    optComMascara.Value = False
                    optComMascara.Enabled = False
                    optSemMascara.Enabled = False
                End If

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Applies the same mask-option rules as chkCodigo_Click when focus leaves, without the
    ''' active-control check and without reloading the grid.
    ''' </summary>
    Public Sub chkCodigo_Leave()

        Try
            If Not supValidaCampo(chkCodigo) Then Exit Sub

            If chkCodigo.Value = 0 Then
                glfComMascara = 0
                optComMascara.Value = False
                optSemMascara.Value = False
                optComMascara.Enabled = False
                optSemMascara.Enabled = False
            Else
                glfComMascara = 0
                optComMascara.Value = False
                optSemMascara.Value = True
                optComMascara.Enabled = True
                optSemMascara.Enabled = True
                If optEmpresa.Value Then
                    glfComMascara = 0
                    optSemMascara.Value = False
                    optComMascara.Value = False
                    optComMascara.Enabled = False
                    optSemMascara.Enabled = False
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Acts only on a user click, like chkCodigo_Click; the abbreviated option depends on the name
    ''' part, so unchecking the name clears and disables it.
    ''' </summary>
    Public Sub chkNome_Click()

        Try
            DoEvents6()

            If Form.ActiveControl6 IsNot chkNome Then Exit Sub

            'Verifica se nível da lotação foi informado
            If optLotacao.Value Then
                If Val(mskCdNivel.Text) = 0 Then
                    supSMsgBox("Informe o nível.", vbExclamation + vbOKOnly)
                    supVoltaCampo(mskCdNivel)
                    Exit Sub
                End If
            End If

            If chkNome.Value = 0 Then
                chkAbreviado.Value = 0
                chkAbreviado.Enabled = False
            Else
                chkAbreviado.Enabled = True
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Unchecking the name reloads the grid at once, because chkAbreviado_Leave, which otherwise
    ''' triggers the reload, exits while the name is off.
    ''' </summary>
    Public Sub chkNome_Leave()

        Try
            If Not supValidaCampo(chkNome) Then Exit Sub

            If chkNome.Value = 0 Then
                chkAbreviado.Value = 0
                chkAbreviado.Enabled = False

                Call CarregaLotacao()
            Else
                chkAbreviado.Enabled = True
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Opens the shared lookup for levels; supConsultaTabela takes its parameters from the glb
    ''' globals set here, limited by SQL to the current organogram, and returns the chosen cdNivel
    ''' in glbItemSelect.
    ''' </summary>
    Public Sub mskCdNivel_ButtonClick()

        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbTituloConsulta = "Nível"
            glbNomeTabela = "Nivel"
            glbCampo = "[cdNivel][dsNivel]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdNivel"
            glbSQL = String.Format("SELECT *" & vbCrLf & _
                  "                    FROM Nivel" & vbCrLf & _
                  "                    WHERE cdOrganograma = {0}", glfCdOrganograma)
            glbNomeDatabase = ""

            glbConnect = glbDatabaseEmpresaODBC.Connect

            supConsultaTabela("", Nothing)

            ' An empty glbItemSelect means nothing was chosen; the field keeps its value and gets
            ' focus back.
            If glbItemSelect <> "" Then
                mskCdNivel.Text = glbItemSelect
                ' glfInQuebra is not set here; that happens in mskcdNivel_Leave.
                mskCdNivel.Description = ProcuraNivel(glfCdOrganograma, mskCdNivel.Text)

                supVoltaCampo(mskCdNivel)
            Else
                supVoltaCampo(mskCdNivel)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If mskCdNivel.Text = "" Then
                supVoltaCampo(mskCdNivel)
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Resets the configuration by removing every link and the settings row, then inserting a
    ''' settings row of zeros, so the next Form_Load finds a row and starts in company mode. All
    ''' three statements share one transaction. A failed statement rolls back and exits, and an
    ''' exception rolls back and is rethrown to the outer handler.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        Try
            If Not supConfirmaExclusao() Then Exit Sub
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

            Try
                supBeginTrans()

                If Not supCreateRecordset("DELETE FROM SigfisOrgaoLotacao", 0, _
                                          glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Altera, glbPlataforma) Then supRollback() : Exit Sub

                If Not supCreateRecordset("DELETE FROM SigfisInstalacao", 0, _
                                          glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Altera, glbPlataforma) Then supRollback() : Exit Sub

                'Carrega parametros padrão
                If Not supCreateRecordset("INSERT INTO  SigfisInstalacao (InQuebraLotacao, inCompostoCodigo, inCompostoDescricao, inCompostoAbreviado, inComMascara, cdPrefixoMatricula)" & vbCrLf & _
                                          "                        VALUES (0, 0, 0, 0, 0, 0)", 0, _
                                          glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Altera, glbPlataforma) Then supRollback() : Exit Sub

                supLogAtualizacao(sbbButtonBar.Menu, "EXC  SigfisInstalacao")
                supCommitTrans()
            Catch ex As Exception
                supRollback()
                Throw
            End Try

            ' Keeps the in-memory level consistent with the zeroed settings before the form is
            ' cleared.
            glfInQuebra = 0

            supLimpaForm(Form)  'Zera o formulário

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub
    ''' <summary>
    ''' Checks the choices, then in one transaction deletes every link row, inserts one row per grid
    ''' entry and writes the settings row; on success the form closes.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Dim rs As DAORecordset

        Try
            ' A mode must be chosen. Lotação mode also needs a level and, when the code part is
            ' on, a mask choice. At least one of code or name must be on.
            If optEmpresa.Value = False And optLotacao.Value = False Then
                supSMsgBox("Informe se a localização vai ser por Empresa ou por Lotação.", vbExclamation + vbOKOnly)
                supVoltaCampo(optEmpresa)
                Exit Sub
            End If

            If optLotacao.Value Then
                If Val(mskCdNivel.Text) = 0 Then
                    supSMsgBox("Informe o nível da lotação.", vbExclamation + vbOKOnly)
                    supVoltaCampo(mskCdNivel)
                    Exit Sub
                Else
                    If chkCodigo.Value <> 0 Then
                        If optComMascara.Value = False And optSemMascara.Value = False Then
                            supSMsgBox("Falta Indicar a composição do código lotação.", vbExclamation + vbOKOnly)
                            supVoltaCampo(chkCodigo)
                            Exit Sub
                        End If
                    End If
                End If
            End If

            If chkCodigo.Value = 0 And chkNome.Value = 0 Then
                supSMsgBox("Uma das opções do campo Composto de deve ser escolhida.", vbExclamation + vbOKOnly)
                supVoltaCampo(chkCodigo)
                Exit Sub
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            Try
                supBeginTrans()

                Dim sql As String

                'Grava os Orgao
                sql = "DELETE FROM SigfisOrgaoLotacao"

                'Exclui antes de gravar
                If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Altera, glbPlataforma) Then supRollback() : Exit Sub

                ' Entries start at 1, as CarregaLotacao fills them; with an empty grid the bound
                ' is 0 and no rows are inserted.
                For i = 1 To UBound6(glfLotacao, 1)
                    'Grava novos dados
                    sql = "INSERT INTO SigfisOrgaoLotacao (cdLotacao, cdOrgao)" & vbCrLf & _
                                "                            VALUES (" & vbCrLf & _
                                "                                ""{0}""," & vbCrLf & _
                                "                                ""{1}"")"
                    Dim codLotacao As String
                    ' The code shown in the grid is saved unmasked, the same form CarregaLotacao
                    ' looks up.
                    codLotacao = supTiraMascara(glfLotacao(i).campo1, glfRetorno)

                    ' supDuplicaAspas escapes each value for the double-quoted literals in the
                    ' template.
                    sql = String.Format(sql, supDuplicaAspas(codLotacao), supDuplicaAspas(glfOrgao(i)))
                    If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, _
                           glbDatabaseEmpresaODBC, TipoRecordset.Altera, glbPlataforma) Then supRollback() : Exit Sub

                Next

                'Grava indicador no Installation
                sql = "SigfisInstalacao"

                'Se já existe carrega
                If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, rs) Then Exit Sub

                ' Company mode saves level 0, which Form_Load reads back as company mode.
                glfInQuebra = If(Not optEmpresa.Value, Val(mskCdNivel.Text), 0)

                ' The settings table is handled as a single row: the insert writes all six
                ' columns, while the update has no WHERE clause, so it applies to every row and
                ' leaves cdPrefixoMatricula as it was.
                If rs.EOF Then 'Ainda não existe

                    'Carrega parametros padrão
                    sql = "INSERT INTO  SigfisInstalacao (" & vbCrLf & _
                                "                            InQuebraLotacao," & vbCrLf & _
                                "                            inCompostoCodigo," & vbCrLf & _
                                "                            inCompostoDescricao," & vbCrLf & _
                                "                            inCompostoAbreviado," & vbCrLf & _
                                "                            inComMascara," & vbCrLf & _
                                "                            cdPrefixoMatricula" & vbCrLf & _
                            "                        )" & vbCrLf & _
                            "                        VALUES (" & vbCrLf & _
                                "                            {0}," & vbCrLf & _
                                "                            {1}," & vbCrLf & _
                                "                            {2}," & vbCrLf & _
                                "                            {3}," & vbCrLf & _
                                "                            {4}," & vbCrLf & _
                                "                            {5}" & vbCrLf & _
                            "                        )"
                    ' Checkbox values go in through Val, and the mask flag as 1 or 0.
                    sql = String.Format(sql, glfInQuebra, Val(chkCodigo.Value), Val(chkNome.Value), Val(chkAbreviado.Value), _
                                        If(optComMascara.Value, 1, 0), glfCdPrefixoMatricula)
                Else
                    sql = "UPDATE SigfisInstalacao SET" & vbCrLf & _
                               "                            InQuebraLotacao = {0}," & vbCrLf & _
                               "                            inCompostoCodigo = {1}," & vbCrLf & _
                               "                            inCompostoDescricao = {2}," & vbCrLf & _
                               "                            inCompostoAbreviado = {3}," & vbCrLf & _
                               "                            inComMascara = {4}"
                    sql = String.Format(sql, glfInQuebra, Val(chkCodigo.Value), Val(chkNome.Value), Val(chkAbreviado.Value), _
                                                               If(optComMascara.Value, 1, 0))
                End If
                ' rs is only read for EOF, so it is closed before the write.
                rs.Close()

                If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Altera, glbPlataforma) Then supRollback() : Exit Sub

                ' Logged as an alteration when Form_Load found links, otherwise as an inclusion.
                supLogAtualizacao(sbbButtonBar.Menu, If(glfStatusLog <> 0, "ALT", "INC") & "  SigfisInstalacao")

                supCommitTrans()
            Catch ex As Exception
                supRollback()
                Throw
            End Try

            ' Reached only after the commit; an exception skips it and the form stays open with
            ' the error reported.
            sbbButtonBar.Buttons("Grava").Enabled = False

            supFechaForm()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Exit Sub
        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub
    ''' <summary>
    ''' Clears choices and grid, then resets the mask options and focus for the current mode;
    ''' lotação mode shows the level field again because Limpa_Form hides it.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try
            Limpa_Form()

            If optEmpresa.Value Then
                glfComMascara = 0
                optSemMascara.Value = False
                optComMascara.Value = False
                optComMascara.Enabled = False
                optSemMascara.Enabled = False

                supVoltaCampo(optEmpresa)
            Else
                mskCdNivel.Visible = True
                supVoltaCampo(optLotacao)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Loads the organogram, mask and saved settings, sets the controls from them, chooses the mode
    ''' from the stored level and fills the grid once with the checks off.
    ''' </summary>
    Public Sub Form_Load()

        Dim rs As DAORecordset
        Dim rsInstalacao As DAORecordset

        Try
            ajustaPropriedadesPadrao(Form)

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Organogram and mask must be known before any lotação is loaded, since CarregaLotacao
            ' uses both.
            glfCdOrganograma = ProcuraOrganogramaPadrao()
            glfMascara = ProcuraMascaraLotacao(glfCdOrganograma)

            ReDim glfLotacao(0)
            ReDim glfOrgao(0)

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            'Carrega indicador no Installation
            If Not supCreateRecordset("SELECT * FROM SigfisInstalacao", 0, _
                                      glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, rs) Then Exit Sub

            'Inicializa status dos campos
            glfInQuebra = 0
            glfNivel = 0
            ' Set before the first load so CarregaLotacao skips its input checks.
            glfPriVez = True
            glfOptEmpresa = 0
            glfOptLotacao = 0
            glfCodigo = 0
            glfNome = 0
            glfComMascara = 0
            glfAbreviado = 0
            glfComMascara = 0

            ' Without a settings row every flag stays 0 and the form starts in company mode.
            If Not rs.EOF Then 'Se já existe carrega

                'Nível da Lotação
                If Not IsNull(rs("inQuebraLotacao").Value) Then
                    ' Each stored flag is applied only when positive; null, zero or negative
                    ' values leave the control as it was.
                    If rs("inQuebraLotacao").Value > 0 Then
                        glfInQuebra = rs("inQuebraLotacao").Value
                        glfNivel = rs("inQuebraLotacao").Value
                    End If
                End If

                'Código
                If Not IsNull(rs("inCompostoCodigo").Value) Then
                    If rs("inCompostoCodigo").Value > 0 Then
                        glfCodigo = rs("inCompostoCodigo").Value
                        If rs("inCompostoCodigo").Value Then
                            chkCodigo.Value = 1
                        Else
                            chkCodigo.Value = 0
                        End If
                    End If
                End If

                'Composto de Nome
                If Not IsNull(rs("inCompostoDescricao").Value) Then
                    If rs("inCompostoDescricao").Value > 0 Then
                        glfNome = rs("inCompostoDescricao").Value
                        If rs("inCompostoDescricao").Value Then
                            chkNome.Value = 1
                        Else
                            chkNome.Value = 0
                        End If
                    End If
                End If

                'Com Nome Reduzido
                If chkNome.Value <> 0 Then
                    ' The abbreviated flag is read only when the name part is on; otherwise the
                    ' option is cleared and disabled.
                    chkAbreviado.Value = 0
                    If Not IsNull(rs("inCompostoAbreviado").Value) Then
                        If rs("inCompostoAbreviado").Value > 0 Then
                            glfAbreviado = rs("inCompostoAbreviado").Value
                            If rs("inCompostoAbreviado").Value Then
                                chkAbreviado.Value = 1
                            Else
                                chkAbreviado.Value = 0
                            End If
                        End If
                    End If
                Else
                    chkAbreviado.Value = 0
                    chkAbreviado.Enabled = False
                End If

                'Com Máscara
                If chkCodigo.Value <> 0 Then
                    ' The mask flag is read only when the code part is on; without it both mask
                    ' options are cleared and disabled below.
                    If Not IsNull(rs("inComMascara").Value) Then
                        If rs("inComMascara").Value > 0 Then
                            glfComMascara = rs("inComMascara").Value
                        End If
                    End If
                    ' A positive stored mask flag selects "com máscara", anything else "sem
                    ' máscara".
                    If glfComMascara Then ' 1 com Máscara
                        optComMascara.Value = True
                    Else
                        optSemMascara.Value = True
                    End If
                    optComMascara.Enabled = True
                    optSemMascara.Enabled = True
                    If glfOptEmpresa Then 'Se a empresa, não habilita máscara
                        glfComMascara = 0
                        optSemMascara.Value = False
                        optComMascara.Value = False
                        optComMascara.Enabled = False
                        optSemMascara.Enabled = False
                    End If
                Else
                    glfComMascara = 0
                    optComMascara.Value = False
                    optSemMascara.Value = False
                    optComMascara.Enabled = False
                    optSemMascara.Enabled = False
                End If

                fraComposicao.Enabled = True 'Composto de:

                ' A row with neither code nor name stored falls back to name only, so the form
                ' never starts with an empty composition.
                If glfCodigo = 0 And glfNome = 0 Then
                    'Se Código e Nome forem falsos, força nome verdadeiro
                    glfNome = True

                    glfComMascara = 0
                    chkCodigo.Value = 0
                    chkNome.Value = 1
                    chkAbreviado.Value = 0
                    optComMascara.Enabled = False
                    optSemMascara.Enabled = False
                End If

            End If

            ' Opened only to see whether any links exist, which sets glfStatusLog.
            If Not supCreateRecordset("SELECT * FROM SigfisOrgaoLotacao", 0, _
                                      glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, rsInstalacao) Then Exit Sub

            glfStatusLog = 0

            ' Company mode forces the composition to code only, overriding the flags loaded above.
            If glfInQuebra = 0 Then 'Se não tem quebra, por empresa
                optEmpresa.Value = True
                chkCodigo.Value = 1
                chkNome.Value = 0
                glfOptEmpresa = True
                glfOptLotacao = False

                If Not rsInstalacao.EOF Then
                    ' Only company mode sets glfStatusLog; in lotação mode it stays 0 and Grava
                    ' logs an inclusion.
                    glfStatusLog = True
                End If

                CarregaLotacao()
                ' Cleared after the first load so later CarregaLotacao calls run the input checks.
                glfPriVez = 0
            Else 'Se tem quebra, por lotação
                optLotacao.Value = True
                glfOptEmpresa = False
                glfOptLotacao = True

                CarregaLotacao()
                glfPriVez = 0
            End If

            ' The mode buttons are enabled only after the grid is filled.
            optEmpresa.Enabled = True
            optLotacao.Enabled = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            If rsInstalacao IsNot Nothing Then rsInstalacao.Close()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub
    ''' <summary>
    ''' Rewrites the settings row alone. It deletes every SigfisInstalacao row and inserts one built
    ''' from the current controls, with level 0 in company mode, in a transaction committed at the
    ''' end. An exception calls supRollback and is reported here.
    ''' </summary>
    Private Sub GravaIndicador()

        Try
            supBeginTrans()

            If Not supCreateRecordset("DELETE FROM SigfisInstalacao", 0, _
                                      glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Altera, glbPlataforma) Then Exit Sub

            glfInQuebra = If(optEmpresa.Value, 0, Val(mskCdNivel.Text))

            'Carrega parametros padrão
            If Not supCreateRecordset(String.Format("INSERT INTO  SigfisInstalacao (" & vbCrLf & _
                                        "                    InQuebraLotacao," & vbCrLf & _
                                        "                    inCompostoCodigo," & vbCrLf & _
                                        "                    inCompostoDescricao," & vbCrLf & _
                                        "                    inCompostoAbreviado," & vbCrLf & _
                                        "                    inComMascara," & vbCrLf & _
                                        "                    cdPrefixoMatricula" & vbCrLf & _
                                        "                ) VALUES (" & vbCrLf & _
                                        "                    {0}," & vbCrLf & _
                                        "                    {1}," & vbCrLf & _
                                        "                    {2}," & vbCrLf & _
                                        "                    {3}," & vbCrLf & _
                                        "                    {4}," & vbCrLf & _
                                        "                    {5}" & vbCrLf & _
                                        "                )", _
                                        glfInQuebra, Val(chkCodigo.Value), Val(chkNome.Value), Val(chkAbreviado.Value), _
                                        If(optComMascara.Value, 1, 0), glfCdPrefixoMatricula), 0, _
                                      glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Altera, glbPlataforma) Then Exit Sub

            supCommitTrans()

        Catch ex As Exception
            supRollback()
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Resets the composition choices, hides and clears the level field and empties the arrays and
    ''' grid; the mode buttons and glfInQuebra are left unchanged.
    ''' </summary>
    Private Sub Limpa_Form()

        Try
            mskCdNivel.Visible = False
            mskCdNivel.Clear()

            chkCodigo.Value = 0
            chkNome.Value = 0
            chkAbreviado.Value = 0
            optComMascara.Value = False
            optSemMascara.Value = False

            'Limpa o vetor
            ReDim glfLotacao(0)
            ReDim glfOrgao(0)
            trgOrgao.Rows = UBound6(glfLotacao, 1)
            trgOrgao.Refresh(0)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Checks the level when focus leaves; skipped when focus moved to optEmpresa, since company
    ''' mode needs no level.
    ''' </summary>
    Public Sub mskcdNivel_Leave()

        Try
            If (Form.ActiveControl6 Is optEmpresa) Then Exit Sub
            If Not supValidaCampo(mskCdNivel) Then Exit Sub

            ' Blank text becomes "0", which the next check rejects, so an empty level is reported
            ' like a zero.
            If mskCdNivel.Text = "" Then
                mskCdNivel.Text = "0"
            End If
            If Val(mskCdNivel.Text) = 0 Then
                supSMsgBox("Informe o nível.", vbExclamation + vbOKOnly)
                supVoltaCampo(mskCdNivel)
                Exit Sub
            End If

            ' ProcuraNivel returns an empty description for a level not found in this organogram,
            ' which rejects the value.
            mskCdNivel.Description = ProcuraNivel(glfCdOrganograma, mskCdNivel.Text)

            If mskCdNivel.Description = "" Then
                supSMsgBox("Nível não cadastrado.", vbExclamation + vbOKOnly)
                supVoltaCampo(mskCdNivel)
                Exit Sub
            End If

            ' Only a level that has a description is kept, converted from the text to Short;
            ' CarregaLotacao later builds the grid from it.
            glfInQuebra = mskCdNivel.Text

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub optComMascara_Click()

        Try
            DoEvents6()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub optComMascara_Leave()

        Try
            If Not supValidaCampo(optComMascara) Then Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Switching to company mode always empties the grid, sets the level to 0 and relabels the
    ''' checkboxes and column 1 for the company; the rest runs only for a user click.
    ''' </summary>
    Public Sub optEmpresa_Click()

        Try
            DoEvents6()

            ReDim glfLotacao(0)
            ReDim glfOrgao(0)

            trgOrgao.Rows = UBound6(glfLotacao, 1)
            trgOrgao.Refresh(0)

            glfInQuebra = 0

            mskCdNivel.Visible = False
            optComMascara.Enabled = False
            optSemMascara.Enabled = False

            chkCodigo.Text = "Código da Empresa"
            chkNome.Text = "Nome da Empresa"
            chkAbreviado.Text = "Sigla da Empresa"

            ' Column 1 is narrowed to 10 for the company code; OptLotacao_Click widens it to 26
            ' for lotação codes.
            trgOrgao.Column(1).Width = 10
            trgOrgao.Column(1).Header = "Empresa"

            If Form.ActiveControl6 IsNot optEmpresa Then Exit Sub

            If optEmpresa.Value = False And Not glfPriVez Then Call Limpa_Form()

            ' Company mode has no mask choice or abbreviated option.
            If optEmpresa.Value Then
                glfComMascara = 0
                optComMascara.Value = False
                optSemMascara.Value = False
                optComMascara.Enabled = False
                optSemMascara.Enabled = False
                chkAbreviado.Value = 0
                chkAbreviado.Enabled = False
            Else
                optComMascara.Enabled = True
                optSemMascara.Enabled = True
                chkAbreviado.Enabled = True
                mskCdNivel.Visible = False
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Skips validation when focus moves to optLotacao, so the user can switch modes without being
    ''' held here.
    ''' </summary>
    Public Sub optEmpresa_Leave()

        Try
            If (Form.ActiveControl6 Is optLotacao) Then Exit Sub
            Call supValidaCampo(optEmpresa)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Switching to lotação mode empties the grid, shows the level field, enables the mask options
    ''' and relabels for lotações; glfInQuebra keeps its value until mskcdNivel_Leave accepts a
    ''' level.
    ''' </summary>
    Public Sub OptLotacao_Click()

        Try
            DoEvents6()

            ReDim glfLotacao(0)
            ReDim glfOrgao(0)

            trgOrgao.Rows = UBound6(glfLotacao, 1)
            trgOrgao.Refresh(0)

            mskCdNivel.Visible = True
            optComMascara.Enabled = True
            optSemMascara.Enabled = True

            chkCodigo.Text = "Código da Lotação"
            chkNome.Text = "Nome da Lotação"
            chkAbreviado.Text = "Sigla da Lotação"

            trgOrgao.Column(1).Width = 26
            trgOrgao.Column(1).Header = "Lotação"

            If Form.ActiveControl6 IsNot optLotacao Then Exit Sub

            If optLotacao.Value = False And Not glfPriVez Then Call Limpa_Form()

            mskCdNivel.Visible = True
            optComMascara.Enabled = True
            optSemMascara.Enabled = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Skips validation when moving to optEmpresa; otherwise keeps the level field visible in
    ''' lotação mode.
    ''' </summary>
    Public Sub OptLotacao_Leave()

        Try
            If (Form.ActiveControl6 Is optEmpresa) Then Exit Sub
            If Not supValidaCampo(optLotacao) Then Exit Sub

            If optLotacao.Value Then
                mskCdNivel.Visible = True
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub optSemMascara_Click()

        Try
            DoEvents6()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub optSemMascara_Leave()

        Try
            If Not supValidaCampo(optSemMascara) Then Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Reads cdOrganograma from the first record of the Empresa table; returns 0 when the table
    ''' can't be opened or has no rows.
    ''' </summary>
    Private Function ProcuraOrganogramaPadrao() As Short

        Dim rs As DAORecordset

        Try
            If Not supCreateRecordset("Empresa", 0, _
                                      glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, rs) Then
                ProcuraOrganogramaPadrao = 0
                Exit Function
            End If

            ProcuraOrganogramaPadrao = If(rs.EOF, 0, rs("cdOrganograma").Value)

        Finally
            ' Closes the recordset on every path, including the early exit.
            If rs IsNot Nothing Then rs.Close()
        End Try

    End Function
    ''' <summary>
    ''' Deletes every link row and calls supRollback if the delete fails, so it expects the caller
    ''' to have begun a transaction.
    ''' </summary>
    Private Sub RemoveDados()

        'Exclui itens da empresa
        If Not supCreateRecordset("DELETE FROM SigfisOrgaoLotacao", 0, _
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Altera, glbPlataforma) Then
            supRollback()
            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' Forcing column 3 keeps editing on the órgão column, the only one trgOrgao_CellValidate
    ''' stores; supTGCellChange then handles the change.
    ''' </summary>
    Public Sub trgOrgao_CellChange()

        Try
            'Foi preciso forçar as colunas para evitar erro com o "F2"
            trgOrgao.ColumnIndex = 3
            supTGCellChange(trgOrgao)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Clicking any cell puts the current column on the órgão column.
    ''' </summary>
    Public Sub trgOrgao_Click()

        Try
            'Foi preciso forçar as colunas para evitar erro com o "F2"
            trgOrgao.ColumnIndex = 3

            Select Case trgOrgao.ColumnIndex
                Case 1, 2
                    trgOrgao.ColumnIndex = 1 'Deixa para o usuário escolher qual o código que deseja digitar.
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Sets the grid's help context only in the desktop environment.
    ''' </summary>
    Public Sub trgOrgao_ColumnChange()

        Try
            If supAmbienteDesktop() Then
                CObj(trgOrgao).HelpContextID = 273040
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Virtual-grid callback that reads cell (Row, col) from the arrays. Column 1 is the code
    ''' trimmed of padding, 2 the name and 3 the órgão; any other column leaves Value unchanged. The
    ''' arrays are the grid's only data source.
    ''' </summary>
    Public Sub trgOrgao_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgOrgao.Fetch

        Try
            Select Case col
                Case 1
                    Value = Trim(glfLotacao(Row).campo1)
                Case 2
                    Value = glfLotacao(Row).campo2
                Case 3
                    Value = glfOrgao(Row)
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub trgOrgao_Enter()

        Try
            supTGGotFocus(trgOrgao)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Every key press moves the current column back to the órgão column.
    ''' </summary>
    Public Sub trgOrgao_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try
            'Foi preciso forçar as colunas para evitar erro com o "F2"
            trgOrgao.ColumnIndex = 3

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Stores a valid órgão edit straight into glfOrgao, which Grava saves. A blank value is
    ''' refused with Cancel, and Home is sent to move the caret to the start of the cell. Edits are
    ''' lost if CarregaLotacao rebuilds the arrays before saving.
    ''' </summary>
    Public Sub trgOrgao_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgOrgao.CellValidate

        Try
            If Not supValidaCampo(trgOrgao) Then Exit Sub

            Select Case col

                Case 3
                    If Trim(Value) = "" Then
                        supSMsgBox("Informe o código.", vbExclamation + vbOKOnly)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If
                    ' Row indexes glfOrgao directly, as trgOrgao_Fetch does when reading.
                    glfOrgao(Row) = Value

                    trgOrgao.Refresh(0)
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Hands the form to the SUControlador base.
    ''' </summary>
    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Grid with columns code, name and órgão, fed by trgOrgao_Fetch.
    ''' </summary>
    Public WithEvents trgOrgao As SUControls.ISUGrid
    ''' <summary>
    ''' Level field; its accepted value becomes glfInQuebra.
    ''' </summary>
    Public WithEvents mskCdNivel As SUControls.ISUMask
    Public WithEvents chkCodigo As SUControls.ISUCheckBox
    Public WithEvents chkNome As SUControls.ISUCheckBox
    Public WithEvents optSemMascara As SUControls.ISUOptionButton
    Public WithEvents optComMascara As SUControls.ISUOptionButton
    Public WithEvents chkAbreviado As SUControls.ISUCheckBox
    Public WithEvents optEmpresa As SUControls.ISUOptionButton
    Public WithEvents optLotacao As SUControls.ISUOptionButton
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents fraComposicao As SUControls.ISUFrame
End Class
