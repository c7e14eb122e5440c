' Maintains a two-column grid of topic/subtopic codes with their descriptions, a read-only grid of
' amounts, a column-number lookup, and checks of company access lists. Both grids show the
' in-memory arrays LocTabelaTopico and LocTabelaVerba through their Fetch handlers. Topic codes
' enter that array from the lookup screen or from typing, and both paths resolve the description
' with LeituraTopico. The topic/subtopic pair is then kept in loccdTopico and locsubcdTopico,
' which CarregaVerbas reads when the row changes. Leaving the column field runs a chain of queries
' that ends in LeituraDirfColunaTopico and MontaGrid and enables saving.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VB6 = VBLibrary.VB6Methods
Imports SULibrary

Partial Public Class clrParametrizacaoDirf
    Inherits SULibrary.SUControlador

    Private locdtGeracao As String = ""
    Private locdtRetificacao As String = ""
    ''' <summary>
    ''' One-character fixed-length string, sized to hold a single flag character.
    ''' </summary>
    Private locinGeracaoOK As New VBLibrary.VB6FixedString(1)




    Private glbSql1 As String = ""
    Private glbSql2 As String = ""

    ''' <summary>
    ''' Sends the cursor back to column 1 whenever column 2 is selected, so the description column,
    ''' which is filled only by the lookup, is never edited directly.
    ''' </summary>
    Public Sub tgrTopico_Click()
        Try


            If tgrTopico.ColumnIndex = 2 Then
                tgrTopico.ColumnIndex = 1
            End If

        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try


    End Sub


    Public Sub tgrTopico_ButtonClick()
        Try

            Select Case tgrTopico.ColumnIndex

                ' Column 1 opens the lookup screen. The glb* settings must all be set before
                ' supConsultaTabela is called, because that call reads them.
                Case 1
                    ' Definição global para uso da rotina
                    glbTituloConsulta = "Topico da Dirf"
                    glbNomeTabela = "DirfTopico"

                    glbCampo = "[cdTopico][dsTopico]"
                    glbCampo = "[cdTopico][cdSubTopico][dsTopico]"
                    glbNomeColunas = "[Tópico] [Subtópico] [Descrição]"
                    glbRetorno = "cdTopico cdSubTopico"

                    'Definição das novas variáveis para a utilização da nova consulta.
                    'Variável com a instrução SQL
                    glbSQL = "SELECT * FROM DirfTopico WHERE dtAnoBase = " & Val(mskdtAnoBase.Text)
                    'Variável com o path do banco de dados
                    glbNomeDatabase = "" 'Esta variável foi desativada
                    'Variável com o tipo de banco de dados
                    modSUSQL.glbConnect = glbDatabaseEmpresaODBC.Connect

                    'esta é a chamada para consulta, que ativa a tela de componentes.
                    supConsultaTabela("", Nothing)

                    ' An empty glbItemSelect means the lookup was closed without a choice, so the
                    ' row is left unchanged.
                    If glbItemSelect <> "" Then
                        ' The first supRetiraRetorno result is taken as the topic and the second
                        ' as the subtopic, matching the order of names in glbRetorno.
                        loccdTopico = VB6.Format6(supRetiraRetorno(), "00", 0, 0)
                        locsubcdTopico = VB6.Format6(supRetiraRetorno(), "00", 0, 0)

                        ' Example: topic 3 and subtopic 5 give "03" & "05" = "0305", which the
                        ' next step reformats as "03-05" for display.
                        LocTabelaTopico(tgrTopico.RowIndex).campo1 = VB6.Format6(loccdTopico, "00", 0, 0) & VB6.Format6(locsubcdTopico, "00", 0, 0)


                        LocTabelaTopico(tgrTopico.RowIndex).campo1 = VB6.Format6(LocTabelaTopico(tgrTopico.RowIndex).campo1, "00-00", 0, 0)


                        LocTabelaTopico(tgrTopico.RowIndex).campo2 = LeituraTopico(loccdTopico, locsubcdTopico)
                        tgrTopico.Text = VB6.Format6(loccdTopico, "00", 0, 0) & VB6.Format6(locsubcdTopico, "00", 0, 0)


                        ' Sends the code and a TAB as keystrokes so the grid treats the choice
                        ' like typed input and moves on. glbItemSelect is then reset so later
                        ' lookups don't reuse this choice.
                        Call SendKeys(VB6.Format6(loccdTopico, "00", 0, 0) & VB6.Format6(locsubcdTopico, "00", 0, 0) & "{TAB}", False)
                        glbItemSelect = VBLibrary.VB6VariantMethods.Null6
                    End If
            End Select

        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Supplies each cell's text from LocTabelaTopico: Col 1 is the code and Col 2 the description.
    ''' While the grid's current RowIndex is 0, Value is left as it is.
    ''' </summary>
    Public Sub tgrTopico_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrTopico.Fetch
        Try


            If tgrTopico.RowIndex = 0 Then
                Exit Sub
            End If

            Select Case Col
                Case 1
                    Value = LocTabelaTopico(Row).campo1
                Case 2
                    Value = LocTabelaTopico(Row).campo2
            End Select
        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Sub tgrTopico_RowInsert(ByVal Row As Integer)

        Try
            Call IncluiNovaLinhaTopicos()
        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    Sub tgrTopico_RowDelete(ByVal Row As Integer)

        Try

            Call ExcluiLinhaTopicos()

        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the amount grid for the newly selected row. Characters 1-2 of campo1 become the
    ''' topic and characters 3-4 the subtopic. A row with no code or no description loads with topic
    ''' and subtopic 0.
    ''' </summary>
    Sub tgrTopico_RowChange() Handles tgrTopico.RowChange

        Try
            ' Este trecho do código se faz necessário após a alteração retroativa das
            ' informações gravadas.
            If LocTabelaTopico(tgrTopico.RowIndex).campo1 <> "" And LocTabelaTopico(tgrTopico.RowIndex).campo2 <> "" Then

                loccdTopico = Mid(LocTabelaTopico(tgrTopico.RowIndex).campo1, 1, 2)
                locsubcdTopico = Mid(LocTabelaTopico(tgrTopico.RowIndex).campo1, 3, 2)
                CarregaVerbas()
            Else
                loccdTopico = 0
                locsubcdTopico = 0
                CarregaVerbas()
            End If


        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try


    End Sub

    ''' <summary>
    ''' Validates a typed topic code in column 1. Setting Cancel keeps the edit from being accepted.
    ''' Example: "0305" has value 305 and length 4, so it passes the first two checks and splits
    ''' into topic "03" and subtopic "05". "0000" is rejected without a message, and "305" is
    ''' rejected as too short.
    ''' </summary>
    Sub tgrTopico_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrTopico.CellValidate

        Try
            Dim intcont As Short

            Select Case Col
                Case 1
                    If Value <> "" Then
                        If Val(Value) = 0 Then
                            Cancel = True
                            Exit Sub
                        End If

                        If VB6.Len6(Value) < 4 Then
                            supSMsgBox("Informe o tópico e subtópico juntos, com 4 dígitos. Ex: 0305.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If


                        ' Rejects a code whose numeric value already appears on another row. The
                        ' Row check stops a row from clashing with itself when it is re-edited.
                        For intcont = 1 To VBLibrary.VB6ArrayMethods.UBound6(LocTabelaTopico, 1)
                            If Val(LocTabelaTopico(intcont).campo1) = Val(Value) And intcont <> Row Then

                                supSMsgBox("Tópico/Subtópico já informado!", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        Next

                        loccdTopico = Mid(Value, 1, 2)
                        locsubcdTopico = Mid(Value, 3, 2)


                        ' An empty description from LeituraTopico means the pair is not registered
                        ' for lookup. campo1 is only stored after this check passes.
                        LocTabelaTopico(Row).campo2 = LeituraTopico(loccdTopico, locsubcdTopico)
                        If LocTabelaTopico(Row).campo2 = "" Then
                            supSMsgBox("Tópico/Subtópico não cadastrado!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If

                        LocTabelaTopico(Row).campo1 = Value

                    End If
                    ' Clearing the code also clears the description, so the row shows blank in
                    ' both columns.
                    If LocTabelaTopico(Row).campo1 = "" Then LocTabelaTopico(Row).campo2 = ""
                    tgrTopico.Refresh(0)
            End Select
        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Read-only counterpart of tgrTopico_Fetch for the amount grid, served from LocTabelaVerba.
    ''' </summary>
    Public Sub tgrVerbas_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrVerbas.Fetch
        Try
            If tgrVerbas.RowIndex = 0 Then
                Exit Sub
            End If

            Select Case Col
                Case 1
                    Value = LocTabelaVerba(Row).campo1
                Case 2
                    Value = LocTabelaVerba(Row).campo2
            End Select
        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Accepts only digits and Backspace. Keys.D0 through Keys.D9 are character codes 48 to 57, and
    ''' Back is 8. Setting KeyAscii to 0 discards the key.
    ''' </summary>
    Public Sub txtnrColuna_KeyPress(ByRef KeyAscii As Short)
        Try
            If KeyAscii = System.Windows.Forms.Keys.Back Then

            ElseIf KeyAscii < System.Windows.Forms.Keys.D0 Or KeyAscii > System.Windows.Forms.Keys.D9 Then
                KeyAscii = 0
                Exit Sub
            End If

        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the chosen column when the field loses focus. Each query depends on the one before:
    ''' DirfColumn gives loccdCampo, which selects the base-data field, and only then are the
    ''' column's topics read and the grid built.
    ''' </summary>
    Public Sub txtnrColuna_Leave()
        Try
            ' Moving to a column navigation button skips validation, so browsing columns does not
            ' trigger a load or an error message.
            If Form.ActiveControl6 Is cmdPrimeiraColuna Then Exit Sub
            If Form.ActiveControl6 Is cmdProximaColuna Then Exit Sub
            If Form.ActiveControl6 Is cmdColunaAnterior Then Exit Sub
            If Form.ActiveControl6 Is cmdUltimaColuna Then Exit Sub

            If Not supValidaCampo(txtnrColuna) Then Exit Sub

            If Not supCampoPreenchido(txtnrColuna) Then
                ' An empty column number switches picTabs to tab 2 instead of loading anything.
                TrocaTab(picTabs, 2)
                Exit Sub
            End If


            ' The value type comes from the combo box: the first entry (ListIndex 0) queries
            ' cdTipoValor 1 and any other entry queries 2.
            If Not supCreateRecordset("SELECT * FROM DirfColuna " & _
                                  " WHERE dtAnoBase =" & Val(mskdtAnoBase.Text) & _
                                  " AND cdTipoValor = " & If(cboTipoValor.ListIndex = 0, 1, 2) & _
                                  " AND nrColuna =" & Val(txtnrColuna.Text), _
                                  0, _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  TipoRecordset.dbOpenSnapshot, _
                                  glbPlataforma, _
                                  snpDirfColuna) Then

                VB6.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If Not snpDirfColuna.EOF Then
                txtdsColuna.Text = snpDirfColuna("dsColuna").Value
                loccdCampo = snpDirfColuna("cdCampo").Value
            Else
                supSMsgBox("Coluna não cadastrada!", vbExclamation)
                supVoltaCampo(txtnrColuna)
                Exit Sub

            End If

            If Not supCreateRecordset("SELECT * FROM CampoBaseDadosDirf WHERE " & _
                                  " cdCampo = " & loccdCampo, _
                                  0, _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  TipoRecordset.dbOpenSnapshot, _
                                  glbPlataforma, _
                                  snpCampoBaseDados) Then
                VB6.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            LeituraDirfColunaTopico()

            MontaGrid()

            ' Once a column is loaded, Save is enabled and the column number is locked, so the
            ' loaded data and the column shown stay matched until the form resets them.
            sbbButtonBar.Buttons("Grava").Enabled = True
            txtnrColuna.Enabled = False

            snpDirfColuna.Close()
            snpCampoBaseDados.Close()
            SnpDirfColunaTopico.Close()

        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Looks up LoccdEmpresa in RolEmpresas in the main database. locErroAcesso is cleared first
    ''' and set only when no row is found, so callers can test it right after the call. A company
    ''' that is found leads on to AbreBancoOutrasEmpresas.
    ''' </summary>
    Private Sub VerificaAcesso()

        Dim wrkRolEmpresas As VBLibrary.DAORecordset 'DAO.Recordset

        If Not supCreateRecordset("select * from RolEmpresas where CdEmpresa =" & LoccdEmpresa,
                              0,
                              glbDatabase,
                              glbDataBaseODBC,
                              TipoRecordset.dbOpenSnapshot,
                              glbPlataforma,
                              wrkRolEmpresas) Then
            VB6.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        locErroAcesso = 0

        If wrkRolEmpresas.EOF Then
            supSMsgBox("Acesso negado a esta empresa pois não consta no Rol!", vbExclamation)
            wrkRolEmpresas.Close()
            locErroAcesso = True
            Exit Sub
        End If

        AbreBancoOutrasEmpresas()

        wrkRolEmpresas.Close()

    End Sub

    ''' <summary>
    ''' Tells whether any FormatacaoArquivoDirf row uses the given field code. The query's rows are
    ''' read from glbSnapShot. A match returns True, which as a Short is -1. No match or a failed
    ''' query returns 0.
    ''' </summary>
    Private Function VerificaCampoFormatacao(ByVal PCampo As Short) As Short

        VerificaCampoFormatacao = 0
        If Not supCreateRecordset("SELECT * FROM FormatacaoArquivoDirf" &
                              " where cdCampo =" & PCampo,
                              0,
                              glbDataBaseEmpresa,
                              glbDatabaseEmpresaODBC,
                              TipoRecordset.dbOpenSnapshot,
                              glbPlataforma) Then
            VB6.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Function
        End If

        If Not glbSnapShot.EOF Then
            VerificaCampoFormatacao = True
        End If
        glbSnapShot.Close()

    End Function

    ''' <summary>
    ''' Walks every RolEmpresas entry in the company database except the current company, sets
    ''' LoccdEmpresaOutra and runs VerificaAcesso. The first access error closes the form and stops
    ''' the loop.
    ''' </summary>
    Private Sub VerificaOutrasEmpresas()

        Dim wrkRolEmpresas As VBLibrary.DAORecordset 'DAO.Recordset


        If Not supCreateRecordset("SELECT * FROM RolEmpresas",
                              0,
                              glbDataBaseEmpresa,
                              glbDatabaseEmpresaODBC,
                              TipoRecordset.dbOpenSnapshot,
                              glbPlataforma,
                              wrkRolEmpresas) Then
            VB6.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        Do While Not wrkRolEmpresas.EOF
            If wrkRolEmpresas("cdEmpresa").Value <> glbCdEmpresa Then
                LoccdEmpresaOutra = wrkRolEmpresas("cdEmpresa").Value
                VerificaAcesso()
                If locErroAcesso Then
                    supFechaForm()
                    Exit Sub
                End If
            End If
            wrkRolEmpresas.MoveNext()
        Loop

        wrkRolEmpresas.Close()

    End Sub

    ''' <summary>
    ''' Hands the form interface to the SUControlador base, which owns the form the handlers above
    ''' work on.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)

        MyBase.New(parForm)

    End Sub

End Class
