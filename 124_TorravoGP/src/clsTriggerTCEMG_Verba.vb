' Adds an extra tab to a host form with a four-digit masked field for a rubric nature code, and
' reads, writes and deletes that code in TCMG_VERBA for the record given by the CdVerba parameter.
' Init must run first: it appends the tab through IncluirNovaAba, takes the newly selected tab as
' the parent and creates the field on it. Ler loads the stored code and keeps the
' tpNaturezaRubrica parameter, which both the lookup button and the Leave validation use to allow
' only codes of that type. Gravar picks insert, update or delete from whether a row exists and
' what the field holds. Several interface members return fixed values.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary.VB6Methods

Friend Class clsTriggerTCEMG_Verba
    Implements ITriggerTCE

    ''' <summary>
    ''' Reported to the host through HeightCamposTCE as the height needed for the fields on the
    ''' added tab.
    ''' </summary>
    Const HEIGHT_CAMPOS_TCE As Short = 400

    Private WithEvents picTCE As System.Windows.Forms.TabPage
    Private WithEvents mskNaturezaRubrica As SUControls.SUMask

    Private WithEvents picTabs As SUControls.SUTab

    Private WithEvents picIncidencia As VBLibrary.VB6PictureBox
    Private WithEvents picProcesso As VBLibrary.VB6PictureBox
    Private WithEvents picDefinicao As VBLibrary.VB6PictureBox
    Private WithEvents picProporcional As VBLibrary.VB6PictureBox
    Private WithEvents picRubrica As VBLibrary.VB6PictureBox

    Private WithEvents FORM_ME As VBLibrary.VB6Form

    ''' <summary>
    ''' Index of the appended tab, set by IncluirNovaAba.
    ''' </summary>
    Private currentTabIndex As Short
    ''' <summary>
    ''' Type filter for nature codes, empty until Ler runs; the Leave message treats "R" as Provento
    ''' and any other value as Desconto.
    ''' </summary>
    Private tpNaturezaRubrica As String = ""

    Public Sub Evento(ByVal parParametros As SULibrary.clsContainer) Implements ITriggerTCE.Evento

    End Sub


    ''' <summary>
    ''' Fills the global lookup settings read by supConsultaTabela2, listing only codes whose type
    ''' equals tpNaturezaRubrica.
    ''' </summary>
    Private Sub mskNaturezaRubrica_ButtonClick() Handles mskNaturezaRubrica.ButtonClick
        glbNomeDatabase = ""
        glbConnect = glbDataBaseODBC.Connect
        glbTituloConsulta = "Natureza da Rubrica"
        glbNomeTabela = "TCMG_NATUREZA_RUBRICA"
        glbTamanhoColunas = "10 40 @300"
        glbNomeColunas = "[Código] [Descrição] [Observação]"
        glbCampo = "[cd_Natureza_Rubrica] @[NM_CAMPO] [DS_CAMPO]"
        glbRetorno = "cd_Natureza_Rubrica NM_CAMPO"
        glbSQL = "Select cd_Natureza_Rubrica, NM_CAMPO, CAST(DS_CAMPO AS VARCHAR(500)) AS DS_CAMPO FROM TCMG_NATUREZA_RUBRICA "
        ' Doubling single quotes keeps the type value inside the SQL string literal.
        glbSQL = glbSQL & " WHERE TP_NATUREZA_RUBRICA = '" & Replace(tpNaturezaRubrica, "'", "''") & "' "
        glbSQL = glbSQL & " order by cd_Natureza_Rubrica"

        supConsultaTabela2("", glbSQL, 20000, Nothing)

        ' An empty selection leaves the field unchanged; otherwise the returned code goes to the
        ' text, the selected item to the description, and a TAB moves focus on.
        If glbItemSelect <> "" Then
            mskNaturezaRubrica.Text = supRetiraRetorno()
            mskNaturezaRubrica.Description = glbItemSelect
            modRotinas.SendKeys("{TAB}", False)
        End If
        supVoltaCampo(mskNaturezaRubrica)

    End Sub

    Function ValidarCampos() As Boolean Implements ITriggerTCE.ValidarCampos
        Return True
    End Function

    Private Function Critica(ByVal parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.Critica
        Return True
    End Function

    ''' <summary>
    ''' IncluirNovaAba must run before picTCE is read, because it both assigns picTabs and selects
    ''' the new tab that becomes the parent of the field.
    ''' </summary>
    Private Sub Init(ByRef parForm As VBLibrary.VB6Form) Implements ITriggerTCE.Init

        FORM_ME = parForm

        ' Incluir a nova aba
        Call IncluirNovaAba(FORM_ME)

        picIncidencia = parForm.Controls6.Item("picIncidencia")
        picProcesso = parForm.Controls6.Item("picProcesso")
        picDefinicao = parForm.Controls6.Item("picDefinicao")
        picProporcional = parForm.Controls6.Item("picProporcional")
        picRubrica = parForm.Controls6.Item("picRubrica")

        picTCE = picTabs.SelectedTab

        ' Created at run time on the new tab; the "0000" mask limits entry to four digits.
        mskNaturezaRubrica = parForm.Controls6.Add("suMask.ocxMask", "mskNaturezaRubrica", picTCE)
        With mskNaturezaRubrica
            .Visible = True
            .Caption = "Natureza da Rubrica:"
            .Top = 435
            .Left = 450
            .Width = 10905
            .Height = 285
            .Alignment = 1
            .HelpButton = True
            .DisableCaptionDescription = False
            .DragMode = 0
            .DataType = 5
            .DescriptionLength = 50
            .Enabled = True
            .Mask = "0000"
        End With
    End Sub

    Private Function HeightCamposTCE() As Short Implements ITriggerTCE.HeightCamposTCE
        Return HEIGHT_CAMPOS_TCE
    End Function


    ''' <summary>
    ''' If the query helper fails, only the mouse pointer is reset and glbSnapShot is still read.
    ''' tpNaturezaRubrica is stored before the Leave call so the type check uses the current value.
    ''' </summary>
    Private Sub Ler(ByVal parParametros As SULibrary.clsContainer) Implements ITriggerTCE.Ler

        glbSQL = "SELECT * FROM TCMG_VERBA WHERE CD_VERBA = " & Val(parParametros.FieldByName("CdVerba").AsString)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
            Screen6.MousePointer = 0
        End If

        tpNaturezaRubrica = parParametros.FieldByName("tpNaturezaRubrica").AsString

        If Not glbSnapShot.EOF Then
            ' Pads the stored code, so 7 shows as "0007"; the Leave call then fills the
            ' description.
            mskNaturezaRubrica.Text = Format6(glbSnapShot![cd_Natureza_Rubrica].Value, "0000", 0, 0)
            Call mskNaturezaRubrica_Leave()
        Else
            mskNaturezaRubrica.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' The parIncluir argument is overwritten: the choice depends only on whether a row exists for
    ''' CdVerba. An existing row with a blank or "0" field is deleted, otherwise updated; the code
    ''' is saved as a padded string, so "12" becomes "0012". Early exits return the default False.
    ''' </summary>
    Private Function Gravar(ByVal parIncluir As Boolean, ByVal parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.Gravar

        Dim Retorno As Boolean = False

        On Error GoTo TrataErro

        glbSQL = "SELECT * FROM TCMG_VERBA WHERE CD_VERBA = " & Val(parParametros.FieldByName("CdVerba").AsString)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
            Screen6.MousePointer = 0
            Exit Function
        End If

        parIncluir = False
        If glbSnapShot.EOF Then parIncluir = True
        If parIncluir = True Then
            If mskNaturezaRubrica.Text <> "" Then
                glbSQL = " INSERT INTO TCMG_VERBA(CD_VERBA, CD_NATUREZA_RUBRICA) VALUES(" & Val(parParametros.FieldByName("CdVerba").AsString)
                glbSQL = glbSQL & ",'" & Format6(Val(mskNaturezaRubrica.Text), "0000", 0, 0) & "')"
            End If
        ElseIf mskNaturezaRubrica.Text <> "" And mskNaturezaRubrica.Text <> "0" Then
            glbSQL = " UPDATE TCMG_VERBA SET "
            glbSQL = glbSQL & " CD_NATUREZA_RUBRICA = '" & Format6(Val(mskNaturezaRubrica.Text), "0000", 0, 0) & "'"
            glbSQL = glbSQL & " WHERE CD_VERBA = " & Val(parParametros.FieldByName("CdVerba").AsString)
        Else
            glbSQL = " DELETE TCMG_VERBA "
            glbSQL = glbSQL & " WHERE CD_VERBA = " & Val(parParametros.FieldByName("CdVerba").AsString)
        End If

        ' Runs the chosen statement through the same helper with a different mode argument than
        ' the read.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            Screen6.MousePointer = 0
            Exit Function
        End If

        Return True

' Any run-time error in the method lands here and reports failure.
TrataErro:
        Return False

    End Function

    ''' <summary>
    ''' Blank or "0" only clears the description, with no query. Other values are looked up in
    ''' glbDatabase rather than the company database; a type other than tpNaturezaRubrica or an
    ''' unknown code shows a warning and returns focus to the field.
    ''' </summary>
    Private Sub mskNaturezaRubrica_Leave() Handles mskNaturezaRubrica.Leave
        If mskNaturezaRubrica.Text = "" Or mskNaturezaRubrica.Text = "0" Then
            mskNaturezaRubrica.Description = ""
        Else
            Dim recNatureza As VBLibrary.DAORecordset
            ' With Option Strict Off, the negated result compared with 0 is true when the helper
            ' succeeds, so the checks below run only then.
            If (Not supCreateRecordset("SELECT cd_Natureza_Rubrica, NM_CAMPO, TP_NATUREZA_RUBRICA" & " FROM TCMG_NATUREZA_RUBRICA" & " WHERE cd_Natureza_Rubrica = '" & Replace(mskNaturezaRubrica.Text, "'", "''") & "'", 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, recNatureza)) = 0 Then
                If Not recNatureza.EOF Then
                    If recNatureza("TP_NATUREZA_RUBRICA").Value <> tpNaturezaRubrica Then
                        supSMsgBox("Tipo da Natureza da Rubrica inválido, deve ser " & If(tpNaturezaRubrica = "R", "Provento.", "Desconto."), 48)
                        recNatureza.Close()
                        supVoltaCampo(mskNaturezaRubrica)
                    Else
                        ' Replaces the typed text with the code as stored and shows its NM_CAMPO
                        ' as the description.
                        mskNaturezaRubrica.Text = recNatureza("cd_Natureza_Rubrica").Value
                        mskNaturezaRubrica.Description = recNatureza("NM_CAMPO").Value
                    End If
                Else
                    supSMsgBox("Código da Natureza da Rubrica inválido.", 48)
                    supVoltaCampo(mskNaturezaRubrica)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Removes the row for CdVerba; a failing helper exits with the default False, an error with
    ''' False.
    ''' </summary>
    Private Function Excluir(ByVal parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.Excluir
        Dim Retorno As Boolean = True

        On Error GoTo TrataErro

        glbSQL = "DELETE * FROM TCMG_VERBA WHERE CD_VERBA = " & Val(parParametros.FieldByName("CdVerba").AsString)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            Exit Function
        End If

        Return Retorno

TrataErro:
        Return False
    End Function

    Private Sub LimparForm() Implements ITriggerTCE.LimparForm
        mskNaturezaRubrica.Text = ""
    End Sub

    ''' <summary>
    ''' Appends one tab, keeps all tabs on one row, captions it and selects it so Init can take it
    ''' as SelectedTab. With three tabs, the count becomes 4 and the new index is 3.
    ''' </summary>
    Public Sub IncluirNovaAba(ByVal parForm As VBLibrary.VB6Form)
        picTabs = parForm.Controls6.Item("picTabs")

        ' Incluir a nova aba
        picTabs.Tabs += 1

        picTabs.TabsPerRow = picTabs.Tabs
        picTabs.TabCaption(picTabs.Tabs - 1) = "Informações para o TCE"

        picTabs.Tab = picTabs.Tabs - 1

        currentTabIndex = picTabs.Tabs - 1

    End Sub

    ''' <summary>
    ''' Fixed answers: grid rows may always be inserted or removed, delete checks pass and no
    ''' absence type is reported.
    ''' </summary>
    Public Function PodeInserirExcluirLinhaNoGrid(grid As SUControls.SUGrid) As Boolean Implements ITriggerTCE.PodeInserirExcluirLinhaNoGrid
        Return True
    End Function
    Public Function CriticaExcluir(ByVal parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.CriticaExcluir
        Return True
    End Function
    Public Function CarregaSituacaoIntervalos(parIntervalos As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.CarregaSituacaoIntervalos
        Return True
    End Function
    Public Function BuscaTipoAfastamentoTela() As Integer Implements ITriggerTCE.BuscaTipoAfastamentoTela
        Return 0
    End Function

End Class
