' Maintains, for each lotação at one organogram level, a budget unit code, a management unit and a
' TCM organ code, and saves them to TORSATECUnidadeOrcamentaria. Form_Load finds the default
' organogram, its lotação mask and the level stored in TORSATECInstalacao, and loads the grid when
' that level is above zero. Leaving the level field reloads the grid for the new level. The
' virtual grid reads three parallel arrays through Fetch and writes them back through
' CellValidate, so grid row n is element n of each array and element 0 is never used. Grava
' rewrites the whole table and the stored level in one transaction.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUGRID
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VBRUN
Imports SULibrary
Imports SUControls

Public Class clrTORSATECUnidadeOrcamentaria
    Inherits SUControlador

    ''' <summary>
    ''' Per-row budget data: campo1 is cdUO (column 3), campo2 is cdUG (column 4) and campo3 is the
    ''' UG description from TORSATECUnidadeGestora (column 5).
    ''' </summary>
    Private locUO() As typQualquer
    ''' <summary>
    ''' campo1 holds the lotação code with LocMascara applied for display, and campo2 holds its
    ''' name. Its upper bound is the grid's row count.
    ''' </summary>
    Private LocLotacao() As typQualquer
    ''' <summary>
    ''' campo1 is cdTCMOrgao (column 6) and campo2 its description from TCPATCMOrgao (column 7).
    ''' Codes above zero may not repeat across rows.
    ''' </summary>
    Private locTCM() As typQualquer
    Private snpOrgaoLotacao As DAORecordset
    Private snpInstalacao As DAORecordset
    Private locContador, locContador2 As Short
    Private locTeste As String = ""
    ''' <summary>
    ''' Lotação mask of the default organogram. It is applied to codes for display and stripped
    ''' again before codes are queried or saved.
    ''' </summary>
    Private LocMascara As String = ""
    ''' <summary>
    ''' LoccdOrganograma scopes both the level lookup and the Lotacao query. StatusLog chooses the
    ''' ALT or INC tag of the Grava log entry.
    ''' </summary>
    Private LoccdOrganograma, locRetorno, StatusLog, LocCodigo As Short
    Private locNome As Short
    Private locComMascara As Short
    Private locAbreviado As Short
    Private locOptEmpresa As Short
    Private locoptLotacao As Short
    'Copia do Nivel Para comparação
    Private LocNivel As Short
    ''' <summary>
    ''' Set to -1 (True) in Form_Load. CarregaLotacao copies saved UO, UG and TCM values only while
    ''' it is nonzero.
    ''' </summary>
    Private locprivez As Short

    Public WithEvents trgOrgao As ISUGrid
    Public WithEvents mskCdNivel As ISUMask
    Public WithEvents sbbButtonBar As ISUButtonBar

    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Rebuilds the three arrays for the lotações at the level in LocNivel. For each lotação it
    ''' looks up any saved TORSATECUnidadeOrcamentaria row and refreshes the grid.
    ''' </summary>
    Private Sub CarregaLotacao()
        Dim SNPOrgao As DAORecordset

        ' The arrays shrink to slot 0 and the grid drops to zero rows first, so an early exit
        ' shows no rows from the previous level.
        ReDim LocLotacao(0)

        ReDim locUO(0)

        ReDim locTCM(0)

        trgOrgao.Rows = UBound6(LocLotacao, 1)
        trgOrgao.Refresh(0)

        ' The field always shows LocNivel, the last level accepted or read from TORSATECInstalacao.
        mskCdNivel.Text = LocNivel

        If Val(mskCdNivel.Text) = 0 Then
            supSMsgBox("Informe o nível da lotação", vbExclamation)
            supVoltaCampo(mskCdNivel)
            Exit Sub
        End If

        Screen6.MousePointer = MousePointerConstants.vbHourglass

        If mskCdNivel.Text = "0" Then
            mskCdNivel.Text = "1"
        End If

        ' Fills the description next to the level code from the Nivel table of this organogram.
        mskCdNivel.Description = ProcuraNivel(LoccdOrganograma, mskCdNivel.Text)

        ' Ordering by CdLotacao fixes the row order that Grava later saves in.
        glbSQL = "Select * from Lotacao where cdOrganograma = " & LoccdOrganograma
        glbSQL = glbSQL & " and NrNivel = " & Val(mskCdNivel.Text)
        glbSQL = glbSQL & " order by CdLotacao"

        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpConsulta, glbPlataforma, SNPOrgao)) = 0 Then
            ' Each array gets RecordCount+1 slots, so indexes 1..RecordCount line up with grid
            ' rows 1..RecordCount.
            ReDim LocLotacao(SNPOrgao.RecordCount)
            ReDim locTCM(SNPOrgao.RecordCount)
            ReDim locUO(SNPOrgao.RecordCount)

            For locContador = 1 To SNPOrgao.RecordCount
                LocLotacao(locContador).campo1 = supEditaMascara(SNPOrgao("cdLotacao").Value, LocMascara)
                LocLotacao(locContador).campo2 = SNPOrgao("nmLotacao").Value

                'Retira a Máscara Lotação
                locTeste = supTiraMascara(SNPOrgao("cdLotacao").Value, locRetorno)

                ' A blank stripped code is queried as a single space. Quotes are doubled so the
                ' code stays inside the SQL literal.
                If Trim(locTeste) = "" Then locTeste = Space(1)
                glbSQL = "SELECT * from TORSATECUnidadeOrcamentaria WHERE CdLotacao = '" & Replace(locTeste, "'", "''") & "'"
                If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpConsulta, glbPlataforma, snpOrgaoLotacao)) = 0 Then
                    ' A lotação without a saved row keeps empty fields, which Grava stores as 0.
                    If Not snpOrgaoLotacao.EOF And locprivez Then
                        If Not IsNull(snpOrgaoLotacao("cdUO").Value) Then
                            locUO(locContador).campo1 = snpOrgaoLotacao("cdUO").Value
                        End If
                        If Not IsNull(snpOrgaoLotacao("cdUG").Value) Then
                            locUO(locContador).campo2 = snpOrgaoLotacao("cdUG").Value
                            locUO(locContador).campo3 = BuscaDescricao("TORSATECUnidadeGestora", snpOrgaoLotacao("cdUG").Value, "cdUG", "dsUG", "")
                        End If

                        If Not IsNull(snpOrgaoLotacao("cdTCMOrgao").Value) Then
                            locTCM(locContador).campo1 = snpOrgaoLotacao("cdTCMOrgao").Value
                            locTCM(locContador).campo2 = BuscaDescricao("TCPATCMOrgao", snpOrgaoLotacao("cdTCMOrgao").Value, "cdTCMOrgao", "dsTCMOrgao", "")
                        End If
                    End If
                Else
                    ' A failed lookup ends the load here, so the grid keeps the zero rows set at
                    ' the start.
                    Exit Sub
                End If

                SNPOrgao.MoveNext()
            Next

            SNPOrgao.Close()

            mskCdNivel.Visible = True

            ' The row count follows LocLotacao. Focus moves to row 1 at the first editable column.
            trgOrgao.Rows = UBound6(LocLotacao, 1)
            trgOrgao.Refresh(0)
            trgOrgao.RowIndex = 1
            trgOrgao.ColumnIndex = supTGRetornaPrimeiraColunaEditavel(trgOrgao)

            DoEvents6()
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End If
    End Sub

    ''' <summary>
    ''' Opens the shared lookup window on the Nivel table of this organogram. The selected cdNivel
    ''' comes back in glbItemSelect.
    ''' </summary>
    Sub mskCdNivel_ButtonClick()
        On Error GoTo Trata_Erro

        Screen6.MousePointer = MousePointerConstants.vbHourglass

        glbTituloConsulta = "Nível"
        glbNomeTabela = "Nivel"
        glbCampo = "[cdNivel]@[dsNivel]"
        glbNomeColunas = "[Código][Descrição]"
        glbRetorno = "cdNivel"
        glbSQL = "Select * from Nivel where cdOrganograma = " & LoccdOrganograma

        glbSQL = glbSQL & " ORDER BY dsNivel"

        ' Platform 1 passes a database name to the lookup. Any other platform passes the ODBC
        ' connect string instead.
        If glbPlataforma = 1 Then
            glbConnect = ""
            glbNomeDatabase = glbDataBaseEmpresa.Name
        Else
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
        End If

        supConsultaTabela("", Nothing)

        ' An empty selection means the lookup was cancelled, so the field keeps its old value.
        If glbItemSelect <> "" Then
            mskCdNivel.Text = glbItemSelect
            mskCdNivel.Description = ProcuraNivel(LoccdOrganograma, mskCdNivel.Text)
            supVoltaCampo(mskCdNivel)
        Else
            supVoltaCampo(mskCdNivel)
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        If mskCdNivel.Text = "" Then
            supVoltaCampo(mskCdNivel)
        End If

        Screen6.MousePointer = MousePointerConstants.vbDefault

        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' After confirmation and authorization, one transaction deletes every row of
    ''' TORSATECUnidadeGestora and sets inLotacaoUG to 0 in every TORSATECInstalacao row.
    ''' </summary>
    Sub sbbButtonBar_Exclui()
        On Error GoTo Trata_Erro
        If supConfirmaExclusao() Then
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' Either statement failing rolls back both, so the stored level is never reset on its
            ' own.
            supBeginTrans()
            glbSQL = "DELETE FROM TORSATECUnidadeGestora"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
                supRollback()
                GoTo Trata_Erro
            End If

            glbSQL = "UPDATE TORSATECInstalacao SET "
            glbSQL = glbSQL & "inLotacaoUG = " & DQ & "0" & DQ
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
                supRollback()
                GoTo Trata_Erro
            End If

            supLogAtualizacao(sbbButtonBar.Menu, "EXC  TORSATECInstalacao")

            supCommitTrans()
            ' With LocNivel at 0, a later CarregaLotacao stops at the "Informe o nível" check.
            LocNivel = 0
            supLimpaForm(Form)
        End If
        Exit Sub
Trata_Erro:
        ' A supVerificaErro result of 1 retries the failing statement with Resume, and 2 clears
        ' the form. Other results leave the sub.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
                Exit Sub
        End Select
    End Sub

    ''' <summary>
    ''' Checks the level and TCM uniqueness, then replaces all of TORSATECUnidadeOrcamentaria with
    ''' the grid rows and stores the level. It closes the form on success.
    ''' </summary>
    Sub sbbButtonBar_Grava()
        On Error GoTo Erro_Sistema

        If Val(mskCdNivel.Text) = 0 Then
            supSMsgBox("Informe o nível da lotação", vbExclamation)
            supVoltaCampo(mskCdNivel)
            Exit Sub
        End If

        ' Compares each TCM code above zero with every later row. Example: rows 2 and 5 both hold
        ' 12, so the message names "2 e 5" and focus goes to row 2.
        For locContador = 1 To UBound6(LocLotacao, 1)
            If Val(locTCM(locContador).campo1) > 0 Then
                If UBound6(locTCM, 1) > locContador Then
                    For locContador2 = locContador + 1 To UBound6(locTCM, 1)
                        If locTCM(locContador).campo1 = locTCM(locContador2).campo1 Then
                            supSMsgBox("Código TCM duplicado! (Ocorrência " & locContador & " e " & locContador2 & ").", vbExclamation)
                            trgOrgao.RowIndex = locContador
                            ' Column 6 is the TCM organ code cell.
                            trgOrgao.ColumnIndex = 6
                            supVoltaCampo(trgOrgao)
                            Exit Sub
                        End If
                    Next locContador2
                End If
            End If
        Next


        Screen6.MousePointer = MousePointerConstants.vbHourglass

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        supBeginTrans()

        ' The table is emptied and refilled from the grid, so lotações of other levels lose their
        ' rows.
        glbSQL = "DELETE FROM TORSATECUnidadeOrcamentaria"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
            supRollback()
            GoTo Trata_Erro
        End If

        For locContador = 1 To UBound6(LocLotacao, 1)
            glbSQL = "INSERT INTO TORSATECUnidadeOrcamentaria ("
            glbSQL = glbSQL & "cdLotacao, "
            glbSQL = glbSQL & "cdUO, "
            glbSQL = glbSQL & "cdTCMOrgao, "
            glbSQL = glbSQL & "cdUG) "
            glbSQL = glbSQL & "VALUES ("
            ' The mask is stripped so the stored cdLotacao matches the unmasked form that
            ' CarregaLotacao queries.
            glbSQL = glbSQL & DQ & supDuplicaAspas(supTiraMascara(LocLotacao(locContador).campo1, locRetorno)) & DQ
            ' Val turns an empty cell into 0, so every lotação gets a row even without codes.
            glbSQL = glbSQL & ", " & Val(locUO(locContador).campo1)
            glbSQL = glbSQL & ", " & Val(locTCM(locContador).campo1)
            glbSQL = glbSQL & ", " & Val(locUO(locContador).campo2)
            glbSQL = glbSQL & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
                supRollback()
                GoTo Trata_Erro
            End If
        Next

        ' Opening the table by name fills glbSnapShot, whose EOF decides between INSERT and
        ' UPDATE.
        glbSQL = "TORSATECInstalacao"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpConsulta, glbPlataforma) Then
            GoTo Trata_Erro
        End If

        ' TORSATECInstalacao holds the chosen level. It is inserted when the table is empty, otherwise
        ' every row is updated. Form_Load reads this value back to reload the level.
        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            glbSQL = "INSERT INTO  TORSATECInstalacao ("
            glbSQL = glbSQL & "inLotacaoUG) "
            glbSQL = glbSQL & "VALUES ("
            LocNivel = Val(mskCdNivel.Text)
            glbSQL = glbSQL & Val(mskCdNivel.Text)
            glbSQL = glbSQL & ")"
        Else
            ' Without a WHERE clause, every TORSATECInstalacao row gets the new level.
            glbSQL = "UPDATE TORSATECInstalacao SET "
            glbSQL = glbSQL & "inLotacaoUG= "
            LocNivel = Val(mskCdNivel.Text)
            glbSQL = glbSQL & Val(mskCdNivel.Text)
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
            supRollback()
            GoTo Trata_Erro
        End If

        ' StatusLog stays at 0 from Form_Load, so the entry is tagged INC.
        supLogAtualizacao(sbbButtonBar.Menu, If(StatusLog, "ALT", "INC") & "  TORSATECInstalacao")

        supCommitTrans()
        Screen6.MousePointer = MousePointerConstants.vbDefault
        ' Disables Grava before the form closes, so the same edit cannot be saved twice.
        sbbButtonBar.Buttons("Grava").Enabled = False

        supFechaForm()
        Exit Sub
Trata_Erro:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
        End Select
        Exit Sub
' Errors raised during execution land here. Trata_Erro is reached only by GoTo after a statement
' returns failure.
Erro_Sistema:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Empties the grid and level field, shows the field again and puts focus on it for a new
    ''' level.
    ''' </summary>
    Sub sbbButtonBar_Limpa()
        On Error GoTo Trata_Erro1

        Limpa_form()
        mskCdNivel.Visible = True
        supVoltaCampo(mskCdNivel)

        Exit Sub
Trata_Erro1:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Loads the default organogram, its mask and the saved level, marks the lookup columns, and
    ''' loads the grid when a level is already stored.
    ''' </summary>
    Sub Form_Load()
        On Error GoTo Trata_Erro
        Screen6.MousePointer = MousePointerConstants.vbHourglass

        ajustaPropriedadesPadrao(Form)

        'Pega CdOrganograma padrão
        LoccdOrganograma = ProcuraOrganogramaPadrao()

        ' The mask must be read before CarregaLotacao, which applies it to every code.
        LocMascara = ProcuraMascaraLotacao(LoccdOrganograma)

        ReDim LocLotacao(0)
        ReDim locUO(0)

        Screen6.MousePointer = MousePointerConstants.vbHourglass

        glbSQL = "select * from TORSATECInstalacao"

        ' If TORSATECInstalacao cannot be read, the load stops before the grid columns are set up.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpConsulta, glbPlataforma, snpInstalacao) Then
            Exit Sub
        End If

        LocNivel = 0
        ' Nonzero, so CarregaLotacao fills saved values.
        locprivez = -1

        If Not snpInstalacao.EOF Then
            If Not IsNull(snpInstalacao("inLotacaoUG").Value) Then
                LocNivel = snpInstalacao("inLotacaoUG").Value
            End If
        End If

        ' Only the UG and TCM code columns offer a lookup button. trgOrgao_ButtonClick handles
        ' columns 4 and 6.
        trgOrgao.Column(4).HelpButton = True
        trgOrgao.Column(6).HelpButton = True

        trgOrgao.Clear()

        StatusLog = 0

        ' A stored level of 0 or null leaves the grid empty until a level is typed.
        If LocNivel > 0 Then
            CarregaLotacao()
        End If

        Screen6.MousePointer = MousePointerConstants.vbDefault

        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Hides and clears the level field and resets LocLotacao and locUO to slot 0. The row count
    ''' comes from LocLotacao, so the grid shows no rows.
    ''' </summary>
    Private Sub Limpa_form()
        On Error GoTo Trata_Erro
        mskCdNivel.Visible = False
        mskCdNivel.Clear()
        ReDim LocLotacao(0)
        ReDim locUO(0)
        trgOrgao.Rows = UBound6(LocLotacao, 1)
        trgOrgao.Refresh(0)

        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Validates the typed level against this organogram's Nivel table, then reloads the grid for
    ''' it.
    ''' </summary>
    Sub mskcdNivel_Leave()
        On Error GoTo Trata_Erro

        If Not (supValidaCampo(mskCdNivel)) Then
            Exit Sub
        End If

        ' An empty field becomes "0" so the zero check below catches it with a message.
        If mskCdNivel.Text = "" Then
            mskCdNivel.Text = "0"
        End If

        If Val(mskCdNivel.Text) = 0 Then
            supSMsgBox("Informe o nível", vbExclamation)
            supVoltaCampo(mskCdNivel)
            Exit Sub
        End If

        mskCdNivel.Description = ProcuraNivel(LoccdOrganograma, mskCdNivel.Text)

        ' ProcuraNivel returns an empty description when the code is not a level of this
        ' organogram.
        If mskCdNivel.Description = "" Then
            supSMsgBox("nível não cadastrado", vbExclamation)
            supVoltaCampo(mskCdNivel)
            Exit Sub
        End If

        ' Set before the reload because CarregaLotacao writes LocNivel back into the field.
        LocNivel = mskCdNivel.Text

        CarregaLotacao()

        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Returns cdOrganograma from the first Empresa row, or 0 when the table is empty.
    ''' </summary>
    Private Function ProcuraOrganogramaPadrao() As Short
        Dim snpConsulta As DAORecordset

        glbSQL = "Empresa"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpConsulta, glbPlataforma, snpConsulta) Then
            ' Returns the Short default of 0 when the table cannot be opened.
            Exit Function
        End If
        ProcuraOrganogramaPadrao = If(snpConsulta.EOF, 0, snpConsulta("cdOrganograma").Value)
        snpConsulta.Close()
    End Function

    ''' <summary>
    ''' Columns 5 and 7 are read-only descriptions, so a click on them moves to the code column to
    ''' their left.
    ''' </summary>
    Sub trgOrgao_Click()
        On Error GoTo Trata_Erro

        Select Case trgOrgao.ColumnIndex
            Case 5
                trgOrgao.ColumnIndex = 4
            Case 7
                trgOrgao.ColumnIndex = 6
        End Select

        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Opens the shared lookup for a UG (column 4) or a TCM organ (column 6). The chosen code goes
    ''' into the current cell.
    ''' </summary>
    Sub trgOrgao_ButtonClick()
        On Error GoTo Trata_Erro

        Screen6.MousePointer = MousePointerConstants.vbHourglass
        If glbPlataforma = 1 Then
            glbConnect = ""
            glbNomeDatabase = glbDataBaseEmpresa.Name
        Else
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
        End If
        Select Case trgOrgao.ColumnIndex
            Case 4
                glbTituloConsulta = "Unidade Gestora"
                glbNomeTabela = "TORSATECUnidadeGestora"
                glbCampo = "[cdUG][dsUG]"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "cdUG"
                glbSQL = "Select * from TORSATECUnidadeGestora order by cdUG"
            Case 6
                glbTituloConsulta = "Código do Orgão do TCM"
                glbNomeTabela = "TCPATCMOrgao"
                glbCampo = "[cdTCMOrgao][dsTCMOrgao]"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "cdTCMOrgao"
                glbSQL = "Select * from TCPATCMOrgao order by cdTCMOrgao"
        End Select

        supConsultaTabela("", Nothing)

        If glbItemSelect <> "" Then
            trgOrgao.Text = glbItemSelect
            ' Resets glbItemSelect so a later lookup cannot reuse this selection.
            glbItemSelect = VB6VariantMethods.Null6
        End If

        Screen6.MousePointer = MousePointerConstants.vbDefault

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Supplies each cell of the virtual grid from the arrays. Row is used directly as the array
    ''' index, so it must stay within 1..UBound of LocLotacao.
    ''' </summary>
    Sub trgOrgao_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgOrgao.Fetch
        On Error GoTo Trata_Erro
        Select Case col
            Case 1
                Value = LocLotacao(Row).campo1
            Case 2
                Value = LocLotacao(Row).campo2
            Case 3
                Value = locUO(Row).campo1
            Case 4
                Value = Trim(locUO(Row).campo2)
            Case 5
                Value = locUO(Row).campo3
            Case 6
                Value = Trim(locTCM(Row).campo1)
            Case 7
                Value = locTCM(Row).campo2
        End Select

        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' supTGLostFocus returning 1 sends focus back to the grid.
    ''' </summary>
    Sub trgOrgao_Leave()
        On Error GoTo Trata_Erro

        If supTGLostFocus(trgOrgao) = 1 Then
            supVoltaCampo(trgOrgao)
        End If

        If Not supValidaCampo(trgOrgao) Then
            Exit Sub
        End If

        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Writes an edited cell back into the arrays. For UG and TCM codes it first checks the code
    ''' exists, and setting Cancel keeps the cell in edit mode.
    ''' </summary>
    Sub trgOrgao_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgOrgao.CellValidate
        On Error GoTo Trata_Erro
        Select Case col
            Case 3
                locUO(Row).campo1 = Value
                trgOrgao.Refresh(0)
            Case 4
                ' A value of "0" skips the lookup, so it clears the code without a registration
                ' check.
                If Trim(Value) <> "0" Then
                    locUO(Row).campo3 = BuscaDescricao("TORSATECUnidadeGestora", Val(Value), "cdUG", "dsUG", "")
                    ' An empty description from BuscaDescricao means the code is not registered.
                    If locUO(Row).campo3 = "" Then
                        supSMsgBox("Unidade Gestora não cadastrada!", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                End If
                locUO(Row).campo2 = Value
                trgOrgao.Refresh(0)
            Case 6
                If Trim(Value) <> "0" Then
                    locTCM(Row).campo2 = BuscaDescricao("TCPATCMOrgao", Val(Value), "cdTCMOrgao", "dsTCMOrgao", "")
                    If locTCM(Row).campo2 = "" Then
                        supSMsgBox("Código do Orgão do TCM não cadastrado!", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                End If

                locTCM(Row).campo1 = Value

                ' Rechecks all rows after the new value is stored. Example: typing 12 in row 5
                ' when row 2 holds 12 reports "2 e 5" and cancels the edit.
                For locContador = 1 To UBound6(LocLotacao, 1)
                    If Val(locTCM(locContador).campo1) > 0 Then
                        If UBound6(locTCM, 1) > locContador Then

                            For locContador2 = locContador + 1 To UBound6(locTCM, 1)
                                If locTCM(locContador).campo1 = locTCM(locContador2).campo1 Then
                                    supSMsgBox("Código TCM duplicado! (Ocorrência " & locContador & " e " & locContador2 & ").", vbExclamation)
                                    Cancel = True
                                    trgOrgao.Refresh(0)
                                    Exit Sub
                                End If
                            Next locContador2

                        End If
                    End If
                Next

                trgOrgao.Refresh(0)
        End Select
        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)

    End Sub
End Class
