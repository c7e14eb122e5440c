' Maintains a street record and its numbered segments, each segment holding a neighbourhood, a CEP
' (postal code) and a description within one municipality. Leaving the code field loads the header
' and copies its segments into the locPosicaoLogradouro array. The grid reads its cells from that
' array through Fetch, and CellValidate writes checked edits back into it. Grava upserts the
' header, then deletes and rewrites the segments, and writes a log entry, all inside one
' transaction. Exclui first checks for referencing suppliers and precatórios, then deletes inside
' a transaction. Array element 0 is unused, and elements 1 to UBound match grid rows 1 to Rows.
Option Strict Off
Option Explicit On

Imports VBRUN = VBLibrary.VBRUN
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary
Imports VisualBasic6_Support
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Aplicacao

Partial Public Class frmLogradouro

    ''' <summary>
    ''' Service used both to look a neighbourhood up by code and to open the neighbourhood picker;
    ''' one instance lives for the whole form.
    ''' </summary>
    Private bairroServico As BairroServico = New BairroServico(False)

    ''' <summary>
    ''' Street header recordset, opened and closed separately by the code-field Leave handler,
    ''' Exclui and Grava.
    ''' </summary>
    Dim snpLogradouro As DAORecordset

    ''' <summary>
    ''' Segment recordset, loaded when the code field is left and re-read by Exclui to confirm the
    ''' segments still exist.
    ''' </summary>
    Dim snpPosicaoLogradouro As DAORecordset
    ''' <summary>
    ''' Highest segment number known for the current street; reset to zero on each code lookup and
    ''' set to the row count after a row is removed.
    ''' </summary>
    Dim locNrSegmento As Short
    ''' <summary>
    ''' One grid row of a street segment; every field is held as text and converted with Val or
    ''' implicit conversion when saved.
    ''' </summary>
    Friend Structure typLogradouro
        Dim cdLogradouro As String
        Dim nrSegmento As String
        Dim dsSegmento As String
        Dim cdBairro As String
        Dim cdCEP As String
    End Structure
    ''' <summary>
    ''' Backing store for the unbound grid; every routine that resizes it also sets the grid's Rows
    ''' to its upper bound, so the two stay equal.
    ''' </summary>
    Dim locPosicaoLogradouro() As typLogradouro

    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponents()

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Removes the selected grid row by shifting each later element down one slot, renumbering it,
    ''' and shrinking the array by one. Example: with rows 1 to 3 and row 2 selected, element 3
    ''' moves into slot 2 with nrSegmento 2, and UBound becomes 2. With no row selected, focus
    ''' returns to the name field instead.
    ''' </summary>
    Private Sub ExcluiLinha()

        If Me.trgPosicaoLogradouro.RowIndex > 0 Then
            Dim intContador As Short
            For intContador = Me.trgPosicaoLogradouro.RowIndex + 1 To Me.trgPosicaoLogradouro.Rows
                locPosicaoLogradouro(intContador - 1).nrSegmento = Str6(intContador - 1)
                locPosicaoLogradouro(intContador - 1).cdBairro = locPosicaoLogradouro(intContador).cdBairro
                locPosicaoLogradouro(intContador - 1).cdCEP = locPosicaoLogradouro(intContador).cdCEP
                locPosicaoLogradouro(intContador - 1).dsSegmento = locPosicaoLogradouro(intContador).dsSegmento
            Next
            ReDim Preserve locPosicaoLogradouro(UBound6(locPosicaoLogradouro, 1) - 1)
            ' An upper bound of zero means the last row was removed; IncluiNovaLinha then adds row
            ' 1 because its empty-array condition holds, so the grid is never left without a row.
            If UBound6(locPosicaoLogradouro, 1) = 0 Then
                locNrSegmento = 0
                IncluiNovaLinha()
            Else
                Me.trgPosicaoLogradouro.Rows = UBound6(locPosicaoLogradouro, 1)
                locNrSegmento = Me.trgPosicaoLogradouro.Rows
                Me.trgPosicaoLogradouro.Refresh()

            End If
        Else
            supVoltaCampo(Me.txtnmLogradouro)
        End If

    End Sub
    ''' <summary>
    ''' Returns True only when the query opens and no Precatorio row uses this code as either its
    ''' residential or its commercial street. A match, a failed query or an exception all leave
    ''' False, so the caller treats each of these as "in use".
    ''' </summary>
    Private Function funValidaIntegridadePrecatorio(ByVal parLogradouro) As Boolean

        Dim snpPrecatorio As DAORecordset

        Try

            funValidaIntegridadePrecatorio = False

            ' The two TOP 1 selects joined by UNION ALL return at most two rows, which is enough
            ' to decide existence. Val turns the code text into a number before concatenation, so
            ' non-numeric text becomes 0 in the SQL.
            If supCreateRecordset("SELECT TOP 1 NrPrecatorio, NrAcao FROM Precatorio WHERE CdLogradouroRes = " & Val(parLogradouro) & " UNION ALL " & "SELECT TOP 1 NrPrecatorio, NrAcao FROM Precatorio WHERE CdLogradouroComl = " & Val(parLogradouro), 0, glbDatabasePA, glbDataBasePAODBC, TipoRecordset.snpRecPadraoForwardOnly, glbPlataforma, snpPrecatorio) = True Then

                If snpPrecatorio.EOF Then

                    snpPrecatorio.Close()
                    funValidaIntegridadePrecatorio = True

                End If

            End If

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Function

    ''' <summary>
    ''' Gives grid column 2 a button for the neighbourhood picker and starts with an empty array and
    ''' zero rows. It then applies permissions and centring and flags the form for clearing.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load

        Call subPoeHelpContexIdObjetos(Me)

        Me.trgPosicaoLogradouro.ColumnButton(2) = True

        ReDim locPosicaoLogradouro(0)

        Me.trgPosicaoLogradouro.Rows = 0
        Me.trgPosicaoLogradouro.Refresh()

        Call supAtribuiPermissaoBotoes(Me)
        Call supCentralizaForm(Me)
        Call subAjustaPermissoesBarraBotoesTela(Me.sbbButtonBar)

        Me.mskcdLogradouro.Text = "0"

        ' The tag is a one-shot flag read by Form_Paint, so the generic clear runs once the form
        ' is being drawn rather than during load.
        Me.Tag = "#LIMPAR#"

    End Sub
    ''' <summary>
    ''' Clears the form only on the first paint after load and resets the flag, so later repaints do
    ''' not wipe what the user has typed.
    ''' </summary>
    Private Sub Form_Paint() Handles MyBase.Paint

        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""
            Call supLimpaForm(Me)
            Me.KeyPreview = True

        End If

    End Sub

    ''' <summary>
    ''' Returns -1 when any supplier references the street and 0 when none does. If the query cannot
    ''' be opened nothing is assigned and the Short default 0 comes back. Exclui tests the result as
    ''' a Boolean, so -1 reads as True.
    ''' </summary>
    Private Function funIntegridadeFornecedor(ByVal parCdLogradouro) As Short

        Dim snpFornecedor As DAORecordset

        glbSQL = "Select cdFornecedor from Fornecedor where cdLogradouro = " & Val(parCdLogradouro)

        If supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.snpRecPadraoForwardOnly, glbPlataforma, snpFornecedor) = True Then

            If snpFornecedor.EOF = True Then
                funIntegridadeFornecedor = 0

            Else
                funIntegridadeFornecedor = -1
            End If

            snpFornecedor.Close()
        End If

    End Function

    ''' <summary>
    ''' Appends a blank row only when the array is empty or its last row already has a neighbourhood
    ''' code, so repeated inserts cannot stack up empty rows. The new element's segment number is
    ''' its index; for example, growing from UBound 2 gives nrSegmento 3 and sets Rows to 3.
    ''' </summary>
    Private Sub IncluiNovaLinha()
        If locPosicaoLogradouro(UBound6(locPosicaoLogradouro, 1)).cdBairro <> "" Or UBound6(locPosicaoLogradouro, 1) = 0 Then
            ReDim Preserve locPosicaoLogradouro(UBound6(locPosicaoLogradouro, 1) + 1)
            locPosicaoLogradouro(UBound6(locPosicaoLogradouro, 1)).nrSegmento = UBound6(locPosicaoLogradouro, 1)
            Me.trgPosicaoLogradouro.Rows = UBound6(locPosicaoLogradouro, 1)
            Me.trgPosicaoLogradouro.Refresh()

        End If
    End Sub
    ''' <summary>
    ''' Resets the array and grid, empties the three header fields, and disables Grava, Exclui and
    ''' the grid. It re-enables the code and municipality fields so a new lookup can start.
    ''' </summary>
    Private Sub limpa_form()

        ReDim locPosicaoLogradouro(0)

        Me.trgPosicaoLogradouro.Rows = 0
        Me.trgPosicaoLogradouro.Refresh()

        Me.mskcdLogradouro.Text = ""
        Me.txtnmLogradouro.Text = ""
        Me.mskCdMunicipioIBGE.Text = ""

        Me.sbbButtonBar.ButtonEnabled("Grava") = False
        Me.sbbButtonBar.ButtonEnabled("Exclui") = False

        Me.trgPosicaoLogradouro.Enabled = False

        Me.mskcdLogradouro.Enabled = True
        Me.mskCdMunicipioIBGE.Enabled = True

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' A chosen code is placed in the field and TAB moves focus on, so MskCdLogradouro_Leave loads
    ''' it. Cancelling the lookup sets the code to "0" and clears the form.
    ''' </summary>
    Private Sub mskcdLogradouro_ButtonClick() Handles mskcdLogradouro.ButtonClick

        funConsultaTabela("Logradouro", True)

        If glbItemSelect <> "" Then
            Me.mskcdLogradouro.Text = glbItemSelect
            SendKeys("{TAB}", False)
        Else
            Me.mskcdLogradouro.Text = "0"
            Call limpa_form()
        End If

    End Sub

    ''' <summary>
    ''' Loads the street named in the code field or prepares a new one. For an existing street it
    ''' fills the name and municipality and copies the segments into the array in segment order.
    ''' Otherwise it adds one blank segment row. On success Grava is enabled and the code field is
    ''' locked. A failed query jumps to Trata_Erro, which only leaves the handler.
    ''' </summary>
    Private Sub MskCdLogradouro_Leave() Handles mskcdLogradouro.Leave

        Dim snpPrecatorio As DAORecordset

        Me.mskcdLogradouro.Text = Me.mskcdLogradouro.Text

        locNrSegmento = 0

        If supValidaCampo(Me.mskcdLogradouro) = True Then

            Dim resp As Short, protcdLogradouro As Double, retorno As Integer

            ' A zero or empty code means a new street. The next free code is generated, and it
            ' must not already exist, or the code sequence is out of step with the stored rows.
            If Val(Me.mskcdLogradouro.Text) = 0 Then

                Me.mskcdLogradouro.Text = fugRetornaProximoCodigoDisponivel("PPALogradouro", "cdLogradouro", enuBancoFinanceira.Publico, "", 0, 0)

                glbSQL = "SELECT * FROM Logradouro WHERE cdLogradouro = " & Val(Me.mskcdLogradouro.Text)

                If supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.snpRecPadraoForwardOnly, glbPlataforma, snpLogradouro) = True Then

                    If Not snpLogradouro.EOF Then

                        Call supSMsgBox("M2515 - Erro na seqüência de Códigos de Logradouros.", 16)
                        Call supVoltaCampo(Me.mskcdLogradouro)
                        snpLogradouro.Close()
                        Exit Sub

                    End If

                    ' The result is held in snpPrecatorio, which the shared success path further
                    ' down closes.
                    glbSQL = "SELECT * FROM PosicaoLogradouro"

                    If supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.snpRecPadraoForwardOnly, glbPlataforma, snpPrecatorio) = True Then

                        Me.mskCdMunicipioIBGE.Enabled = True

                    Else

                        GoTo Trata_Erro

                    End If

                Else

                    GoTo Trata_Erro

                End If

            Else

                glbSQL = "SELECT * from Logradouro where cdLogradouro = " & Val(Me.mskcdLogradouro.Text)

                If supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.snpRecPadraoForwardOnly, glbPlataforma, snpLogradouro) = True Then

                    glbSQL = "SELECT * FROM PosicaoLogradouro WHERE PosicaoLogradouro.cdLogradouro = " & Val(Me.mskcdLogradouro.Text)

                    If supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.snpRecPadraoForwardOnly, glbPlataforma, snpPrecatorio) = True Then

                        Me.mskCdMunicipioIBGE.Enabled = True

                    Else

                        GoTo Trata_Erro

                    End If

                Else

                    GoTo Trata_Erro

                End If

            End If

            Me.sbbButtonBar.ButtonEnabled("Grava") = True

            If snpLogradouro.EOF = False Then

                Me.sbbButtonBar.ButtonEnabled("Exclui") = True
                Me.txtnmLogradouro.Text = CStr(snpLogradouro("NmLogradouro").Value)

                ' A stored municipality above zero shows its name and locks the field, because
                ' segment neighbourhoods are checked against it. The grid is enabled only when a
                ' municipality is present.
                If snpLogradouro("cdMunicipio").Value > 0 Then

                    Me.mskCdMunicipioIBGE.Text = snpLogradouro("cdMunicipio").Value
                    Me.mskCdMunicipioIBGE.Description = funRetornaNomeMunicipio(snpLogradouro("cdMunicipio").Value)
                    Me.mskCdMunicipioIBGE.Enabled = False


                End If

                Me.trgPosicaoLogradouro.Enabled = Val(Me.mskCdMunicipioIBGE.Text) > 0

                glbSQL = "SELECT * FROM PosicaoLogradouro WHERE PosicaoLogradouro.cdLogradouro = " & Val(Me.mskcdLogradouro.Text) & " ORDER BY nrSegmento"

                If supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.snpRecPadraoForwardOnly, glbPlataforma, snpPosicaoLogradouro) = True Then

                    ' MoveLast then MoveFirst makes RecordCount cover every row before it sizes
                    ' the array. Sizing to exactly that count lines rows 1 to RecordCount up with
                    ' the grid rows.
                    If Not snpPosicaoLogradouro.EOF Then

                        snpPosicaoLogradouro.MoveLast()
                        snpPosicaoLogradouro.MoveFirst()

                        Dim intContador As Short

                        ReDim locPosicaoLogradouro(snpPosicaoLogradouro.RecordCount)

                        For intContador = 1 To snpPosicaoLogradouro.RecordCount

                            locPosicaoLogradouro(intContador).nrSegmento = Trim(Str6(snpPosicaoLogradouro("nrSegmento").Value))

                            If snpPosicaoLogradouro("nrSegmento").Value > locNrSegmento Then
                                locNrSegmento = snpPosicaoLogradouro("nrSegmento").Value
                            End If

                            locPosicaoLogradouro(intContador).cdBairro = Trim(Str6(snpPosicaoLogradouro("cdBairro").Value))
                            locPosicaoLogradouro(intContador).cdCEP = Trim(Str6(snpPosicaoLogradouro("cdCEP").Value))

                            ' A blank description is skipped, so the element keeps its empty
                            ' default.
                            If snpPosicaoLogradouro("dsSegmento").Value <> "" Then
                                locPosicaoLogradouro(intContador).dsSegmento = Trim(snpPosicaoLogradouro("dsSegmento").Value)
                            End If

                            snpPosicaoLogradouro.MoveNext()

                        Next intContador

                        Me.trgPosicaoLogradouro.Rows = UBound6(locPosicaoLogradouro, 1)
                        Me.trgPosicaoLogradouro.Refresh()
                        If locNrSegmento < snpPrecatorio("nrSegmento").Value Then
                            locNrSegmento = snpPrecatorio("nrSegmento").Value
                        End If

                    Else

                        Call IncluiNovaLinha()

                    End If

                    snpPosicaoLogradouro.Close()

                Else

                    GoTo Trata_Erro

                End If

            Else

                ' A typed code for a street that does not exist is compared with the next free
                ' code, with a zero answer treated as 1. Example: with next free code 15, typing
                ' 20 is rejected, while 12 or 15 continue on to a blank segment row.
                resp = fugRetornaProximoCodigoDisponivel("PPALogradouro", "cdLogradouro", enuBancoFinanceira.Publico, "", 0, 0)
                protcdLogradouro = Val(Me.mskcdLogradouro.Text)

                If resp = 0 Then
                    retorno = 1

                Else
                    retorno = resp

                End If

                If protcdLogradouro > retorno Then

                    Call supSMsgBox("Código do Logradouro maior que o próximo disponível!", 48)
                    snpLogradouro.Close()
                    Call subVoltaCampo(Me.mskcdLogradouro)
                    Exit Sub

                Else

                    Call IncluiNovaLinha()

                End If

            End If

            snpPrecatorio.Close()
            snpLogradouro.Close()

            Me.mskcdLogradouro.Enabled = False

        End If

        Exit Sub

Trata_Erro:

    End Sub

    ''' <summary>
    ''' Returns the neighbourhood name only when the service finds the code and its municipality
    ''' matches the one given. A missing record, a missing municipality or a different municipality
    ''' code all give an empty string, which callers read as "not registered".
    ''' </summary>
    Private Function procuraBairro(ByVal parCdBairro As String, ByVal parCdMunicipio As Integer) As String

        Dim vNmBairro As String

        Dim bairro As BairroViewModel = bairroServico.ObterPorCodigo(parCdBairro, glbDataBasePAODBC)

        If bairro Is Nothing OrElse bairro.Municipio Is Nothing OrElse bairro.Municipio.Codigo <> parCdMunicipio Then
            vNmBairro = ""
        Else
            vNmBairro = bairro.Nome
        End If

        Return vNmBairro

    End Function

    Private Sub mskCdMunicipioIBGE_ButtonClick() Handles mskCdMunicipioIBGE.ButtonClick

        ' The global filter is cleared first, so a filter left behind by another lookup cannot
        ' narrow the municipality list.
        glbWhere = ""
        funConsultaTabela("MunicipioIBGE", True)

        If glbItemSelect <> "" Then
            Me.mskCdMunicipioIBGE.Text = glbItemSelect
            SendKeys("{TAB}", False)
        End If

    End Sub

    ''' <summary>
    ''' Returns the municipality name for a full IBGE code. When the code is not found or the query
    ''' fails, nothing is assigned and callers see an empty description.
    ''' </summary>
    Private Function funRetornaNomeMunicipio(ByVal parMunicipio As Integer) As String

        Dim snpMunicipio As DAORecordset

        If supConsultaSQL("SELECT dsnomeMunicipio from PPAMunicipioIBGE WHERE cdMunicipioIBGECompleto = " & parMunicipio, 0, glbDataBasePAODBC, snpMunicipio) Then
            If Not snpMunicipio.EOF Then
                funRetornaNomeMunicipio = snpMunicipio("dsnomeMunicipio").Value
            End If

            snpMunicipio.Close()
        End If

    End Function

    ''' <summary>
    ''' A filled code with no matching name is rejected and focus is sent back. A valid code locks
    ''' the field and enables the grid, since neighbourhood checks in the grid depend on this
    ''' municipality.
    ''' </summary>
    Private Sub mskCdMunicipioIBGE_Leave() Handles mskCdMunicipioIBGE.Leave

        If supValidaCampo(Me.mskCdMunicipioIBGE) = True Then

            If supCampoPreenchido(Me.mskCdMunicipioIBGE) = True Then

                Me.mskCdMunicipioIBGE.Description = funRetornaNomeMunicipio(Val(Me.mskCdMunicipioIBGE.Text))

                If Me.mskCdMunicipioIBGE.Description = "" Then
                    Call supSMsgBox("Código de IBGE do Munícipio inválido.", 48)
                    Call supVoltaCampo(Me.mskCdMunicipioIBGE)
                Else

                    Me.mskCdMunicipioIBGE.Enabled = False
                    Me.trgPosicaoLogradouro.Enabled = True

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Deletes the street after a fixed sequence of checks: delete permission, no referencing
    ''' supplier, no referencing precatório, user confirmation, a re-read of the header and segments
    ''' to catch removal by another user, and menu authorization. The two deletes and the log entry
    ''' share one transaction, and commit happens only if all three succeed. Any other outcome or
    ''' raised error reaches Trata_Erro, which rolls back, reports and clears the form.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        DoEvents6()

        If supPermiteExclusao(Me, False, True) Then

            On Error GoTo Trata_Erro

            If funIntegridadeFornecedor(Me.mskcdLogradouro.Text) Then

                Call supSMsgBox("M2519 - Existe(m) Fornecedor(es) com este Logradouro, não poderá ser excluído.", 64)
                Exit Sub

            End If

            ' The precatório check runs only when the movement date's year is at or above the year
            ' written in the condition.
            If Year(VariaveisGlobais.glbDtMovimento) >= 2009 Then

                If funValidaIntegridadePrecatorio(Me.mskcdLogradouro.Text) = False Then

                    Call supSMsgBox("Existe um Precatório que utiliza este Logradouro!", 48)
                    Call supVoltaCampo(sbbButtonBar.PreviousActiveControl)
                    Exit Sub

                End If

            End If

            If Not supConfirmaExclusao() Then

                Call supVoltaCampo(Me.txtnmLogradouro)
                Exit Sub

            End If

            glbSQL = "Select * from Logradouro where cdLogradouro = " & Val(Me.mskcdLogradouro.Text)

            If supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.snpRecPadraoForwardOnly, glbPlataforma, snpLogradouro) <> True Then
                Exit Sub
            End If

            If snpLogradouro.EOF = True Then
                snpLogradouro.Close()
                Call supSMsgBox("M2520 - Logradouro não encontrado! O mesmo foi excluído por outro usuário.", 64)
                Exit Sub
            End If

            glbSQL = "Select * from PosicaoLogradouro where cdLogradouro = " & Val(Me.mskcdLogradouro.Text)

            If supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.snpRecPadraoForwardOnly, glbPlataforma, snpPosicaoLogradouro) <> True Then
                Exit Sub
            End If

            If snpPosicaoLogradouro.EOF = True Then
                snpPosicaoLogradouro.Close()
                Call supSMsgBox("M2520 - Posição do Logradouro não encontrado! O mesmo foi excluído por outro usuário.", 64)
                Exit Sub

            Else
                snpPosicaoLogradouro.Close()

            End If

            If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, Me.sbbButtonBar.ActiveButton.Name) Then
                Exit Sub
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            snpLogradouro.Close()

            ' The transaction and the multi-user lock start before the deletes, so the header and
            ' its segments are removed together or not at all.
            Call sugBeginTrans()
            Call SugBloqueiaAcessoMultiUsuario()

            glbSQL = "DELETE FROM PPALogradouro WHERE cdLogradouro = " & Val(mskcdLogradouro.Text)

            If supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.snpRecPadraoUpdate, glbPlataforma) = True Then

                glbSQL = "DELETE FROM PPAPosicaoLogradouro WHERE cdLogradouro = " & Val(mskcdLogradouro.Text)

                If supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.snpRecPadraoUpdate, glbPlataforma) = True Then

                    glbFuncao = Me.Caption
                    glbServico = "Exclusão: código " & mskcdLogradouro.Text

                    If funIncluiLog(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "A") = True Then

                        Call sugCommitTrans()
                        Call supLimpaForm(Me)
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                        Exit Sub

                    End If

                End If

            End If

Trata_Erro:

            Call sugRollback()
            Call sugTrataMensagensSistema()
            Call supLimpaForm(Me)

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End If

    End Sub

    ''' <summary>
    ''' Saves the street once it has a name, at least one segment with a neighbourhood or CEP, and a
    ''' municipality. Inside one transaction it upserts the header, deletes all stored segments,
    ''' inserts the array rows afresh, logs the action and commits. A failed container execution or
    ''' a raised error reaches Trata_Erro, which rolls back and clears the form.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        DoEvents6()

        On Error GoTo Trata_Erro

        If Not supCampoPreenchido(Me.txtnmLogradouro) Then
            Exit Sub
        End If

        ' Only a lone row is checked here: when both its neighbourhood and its CEP evaluate to 0,
        ' it counts as no segment. With two or more rows this check is skipped.
        If (UBound6(locPosicaoLogradouro, 1) = 1 And (Val(locPosicaoLogradouro(1).cdBairro) = 0 And Val(locPosicaoLogradouro(1).cdCEP) = 0)) Then

            Call supSMsgBox("M2521 - Posição de logradouro não informada!", 48)
            Call supVoltaCampo(Me.trgPosicaoLogradouro)
            Exit Sub

        End If

        If supCampoPreenchido(Me.mskCdMunicipioIBGE) = False Then
            Exit Sub
        End If

        Call sugBeginTrans()
        Call SugBloqueiaAcessoMultiUsuario()

        ' Whether the header already exists decides the log label, "Inclusão" or "Alteração"; the
        ' label is later extended with ": código" and the code.
        glbSQL = "SELECT cdmunicipio FROM Logradouro WHERE cdLogradouro = " & Val(mskcdLogradouro.Text)

        If supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.snpRecPadraoForwardOnly, glbPlataforma, snpLogradouro) <> True Then
            Exit Sub
        End If

        If snpLogradouro.EOF = True Then
            glbServico = "Inclusão"

        Else
            glbServico = "Alteração"

        End If

        snpLogradouro.Close()

        Dim inclui As Short

        Dim locContainer As clsContainerDB = New clsContainerDB

        inclui = 0

        locContainer.Inicializar("PPALogradouro", enuBancoFinanceira.Publico, TipoParametro.snpCriterio_Chave_SQL)

        locContainer.CamposChave = "cdLogradouro"
        locContainer.Servico = enumContainerDBServico.enuUpdateInsert

        locContainer.Data.FieldByName("cdMunicipio").AsInteger = Val(Me.mskCdMunicipioIBGE.Text)
        locContainer.Data.FieldByName("cdLogradouro").AsInteger = Val(Me.mskcdLogradouro.Text)
        locContainer.Data.FieldByName("nmLogradouro").AsString = Me.txtnmLogradouro.Text
        ' The abbreviated name is the first 30 characters of the full name.
        locContainer.Data.FieldByName("naLogradouro").AsString = Strings.Left(Me.txtnmLogradouro.Text, 30)

        If locContainer.Executar = False Then

            locContainer = Nothing
            GoTo Trata_Erro

        Else

            Dim protSegmento As Short

            ' Segments are replaced as a whole, with old rows deleted first, so renumbering after
            ' a grid row removal cannot leave stale segment numbers in the table.
            glbSQL = "DELETE FROM PosicaoLogradouro WHERE cdLogradouro = " & Val(Me.mskcdLogradouro.Text)

            If supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.snpRecPadraoUpdate, glbPlataforma) = True Then

                ' The same container is reused for the segment table, so its fields and buffered
                ' rows are cleared before it is reinitialized.
                locContainer.Data.DeleteFields()
                locContainer.Inicializar("PPAPosicaoLogradouro", enuBancoFinanceira.Publico, TipoParametro.snpCriterio_Chave_SQL)

                locContainer.CamposChave = "cdLogradouro,nrSegmento"
                locContainer.Servico = enumContainerDBServico.enuUpdateInsert

                locContainer.Data.DeleteAll()

                ' Rows are copied in order until the first one with an empty neighbourhood code;
                ' that row and every row after it are not saved. Example: rows with neighbourhoods
                ' "5", "" and "7" save only segment 1.
                For protSegmento = 1 To UBound6(locPosicaoLogradouro, 1)

                    If locPosicaoLogradouro(protSegmento).cdBairro = "" Then
                        Exit For
                    End If

                    locContainer.Data.Insert()
                    locContainer.Data.FieldByName("cdMunicipio").AsInteger = Val(Me.mskCdMunicipioIBGE.Text)
                    locContainer.Data.FieldByName("cdLogradouro").AsInteger = Val(Me.mskcdLogradouro.Text)
                    locContainer.Data.FieldByName("nrSegmento").AsInteger = locPosicaoLogradouro(protSegmento).nrSegmento
                    ' An empty description is stored as a single space.
                    locContainer.Data.FieldByName("dsSegmento").AsString = If(locPosicaoLogradouro(protSegmento).dsSegmento = "", " ", locPosicaoLogradouro(protSegmento).dsSegmento)
                    locContainer.Data.FieldByName("cdTipoLogradouro").AsInteger = 0
                    locContainer.Data.FieldByName("cdBairro").AsInteger = locPosicaoLogradouro(protSegmento).cdBairro
                    locContainer.Data.FieldByName("cdCEP").AsInteger = locPosicaoLogradouro(protSegmento).cdCEP

                Next

                ' The container runs only when at least one segment row was buffered.
                If locContainer.Data.Count > 0 Then

                    If locContainer.Executar = False Then

                        locContainer = Nothing
                        GoTo Trata_Erro

                    End If

                End If

                locContainer = Nothing

                glbFuncao = Me.Caption
                glbServico = glbServico & ": código " & Me.mskcdLogradouro.Text

                If funIncluiLog(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "A") = True Then

                    Call sugCommitTrans()

                    If inclui = 1 Then
                        Call supSMsgBox("M2522 - O código do Logradouro é " & Val(Me.mskcdLogradouro.Text) & ".", 64)
                        inclui = 0
                    End If

                    Call supLimpaForm(Me)

                    Exit Sub

                End If

            Else

                Call sugRollback()

            End If

        End If

Trata_Erro:

        Call sugRollback()
        Call sugTrataMensagensSistema()
        Call supLimpaForm(Me)

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        DoEvents6()

        ' The array and grid are reset here and again inside limpa_form, and focus then goes back
        ' to the code field for the next lookup.
        ReDim locPosicaoLogradouro(0)

        Me.trgPosicaoLogradouro.Rows = 0
        Me.trgPosicaoLogradouro.Refresh()

        Me.sbbButtonBar.ButtonEnabled("Grava") = False
        Me.sbbButtonBar.ButtonEnabled("Exclui") = False

        Call limpa_form()
        Call supVoltaCampo(Me.mskcdLogradouro)

    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        ' The "Bairro" button opens the neighbourhood maintenance form; every other event name is
        ' ignored.
        If parEvento = "Bairro" Then
            Call subAbreFormularioBotao(glbSistema, enuFormulario.Bairro, True)

        End If

    End Sub

    Private Sub trgPosicaoLogradouro_CellChange() Handles trgPosicaoLogradouro.CellChange

        Call supTGCellChange(Me.trgPosicaoLogradouro)

    End Sub

    ''' <summary>
    ''' Only column 2 opens the picker, filtered by the current municipality. The chosen code
    ''' reaches the cell through the global selection, TAB commits it so CellValidate runs, and the
    ''' global is reset to Null afterwards.
    ''' </summary>
    Private Sub trgPosicaoLogradouro_ButtonClick() Handles trgPosicaoLogradouro.ButtonClick

        Dim bairro As BairroViewModel
        If Me.trgPosicaoLogradouro.ColumnIndex = 2 Then
            bairro = bairroServico.Consultar(glbDataBasePAODBC, CInt(Val(Me.mskCdMunicipioIBGE.Text)))
        End If

        If bairro IsNot Nothing Then

            glbItemSelect = bairro.Codigo.ToString

            Call supTGItemSelect(Me.trgPosicaoLogradouro)

            SendKeys("{TAB}", False)

            glbItemSelect = VB6VariantMethods.Null6

        End If

    End Sub

    ''' <summary>
    ''' The help context is the form's own id with a digit appended for each column, 3 for column 1
    ''' through 7 for column 5.
    ''' </summary>
    Private Sub trgPosicaoLogradouro_ColumnChange() Handles trgPosicaoLogradouro.ColumnChange

        Select Case Me.trgPosicaoLogradouro.ColumnIndex

            Case 1
                Me.trgPosicaoLogradouro.HelpContextID = Me.HelpContextID & 3

            Case 2
                Me.trgPosicaoLogradouro.HelpContextID = Me.HelpContextID & 4

            Case 3
                Me.trgPosicaoLogradouro.HelpContextID = Me.HelpContextID & 5

            Case 4
                Me.trgPosicaoLogradouro.HelpContextID = Me.HelpContextID & 6

            Case 5
                Me.trgPosicaoLogradouro.HelpContextID = Me.HelpContextID & 7

        End Select

    End Sub

    Private Sub trgPosicaoLogradouro_RowDelete(ByVal Row As Integer) Handles trgPosicaoLogradouro.RowDelete

        Call ExcluiLinha()

    End Sub

    ''' <summary>
    ''' Supplies grid cell text from the array by row index. Column 3 is not stored; it is looked up
    ''' on each fetch from the row's neighbourhood code and the current municipality. It is blank
    ''' when the code is empty or belongs to another municipality.
    ''' </summary>
    Private Sub trgPosicaoLogradouro_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgPosicaoLogradouro.Fetch

        Select Case Col

            Case 1
                Value = Trim(locPosicaoLogradouro(Row).nrSegmento)

            Case 2
                Value = Trim(locPosicaoLogradouro(Row).cdBairro)

            Case 3
                If Trim(locPosicaoLogradouro(Row).cdBairro) <> "" Then
                    Value = procuraBairro((Trim(locPosicaoLogradouro(Row).cdBairro)), Val(Me.mskCdMunicipioIBGE.Text))
                End If

            Case 4
                Value = Trim(locPosicaoLogradouro(Row).cdCEP)

            Case 5
                Value = Trim(locPosicaoLogradouro(Row).dsSegmento)

        End Select

    End Sub

    Private Sub trgPosicaoLogradouro_Enter() Handles trgPosicaoLogradouro.Enter

        If Not glbMsgBoxAtivo Then
            Call supTGGotFocus(Me.trgPosicaoLogradouro)
        End If

    End Sub

    Private Sub trgPosicaoLogradouro_RowInsert(ByVal Row As Integer) Handles trgPosicaoLogradouro.RowInsert

        Call IncluiNovaLinha()

    End Sub

    ''' <summary>
    ''' Writes an edited cell into the array only after it passes its check, and Cancel keeps the
    ''' cell in edit. Column 2 must be empty, or numeric and registered for the municipality. Column
    ''' 4 must be numeric, and column 5 is stored as typed. Columns 1 and 3 are never written back.
    ''' </summary>
    Private Sub trgPosicaoLogradouro_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgPosicaoLogradouro.CellValidate

        If supValidaCampo(Me.trgPosicaoLogradouro) Then

            Select Case Col

                Case 2

                    If Value <> "" Then

                        If IsNumeric6(Value) Then

                            Dim intContador As Short

                            For intContador = 1 To UBound6(locPosicaoLogradouro, 1)

                                If procuraBairro(Value, Val(Me.mskCdMunicipioIBGE.Text)) = "" Then

                                    Call supSMsgBox("M2516 - Bairro não cadastrado para o Município!", 48)
                                    Cancel = True
                                    Exit Sub

                                End If

                            Next

                        Else

                            Call supSMsgBox("M2517 - Código do Bairro não numérico!", 48)
                            Cancel = True
                            Exit Sub

                        End If

                    End If

                    ' An empty neighbourhood is accepted and stored, which makes Grava stop saving
                    ' at this row.
                    locPosicaoLogradouro(Row).cdBairro = Value

                    If Not locPosicaoLogradouro(Row).cdBairro = "" Then
                        ' After a valid code, the name column is refreshed straight away, without
                        ' waiting for the next fetch.
                        Me.trgPosicaoLogradouro.ColumnText(3) = procuraBairro(Trim(locPosicaoLogradouro(Row).cdBairro), Val(Me.mskCdMunicipioIBGE.Text))

                    End If


                Case 4

                    If IsNumeric6(Value) = False Then

                        Call supSMsgBox("M2518 - CEP não numérico!", 48)
                        Cancel = True
                        Exit Sub

                    Else

                        locPosicaoLogradouro(Row).cdCEP = Value

                    End If

                Case 5

                    locPosicaoLogradouro(Row).dsSegmento = Value

            End Select

        End If

    End Sub

    ''' <summary>
    ''' The name is checked and its required-field rule applied when focus leaves it; Grava applies
    ''' the same required check again before saving.
    ''' </summary>
    Private Sub txtnmLogradouro_Leave() Handles txtnmLogradouro.Leave

        If supValidaCampo(Me.txtnmLogradouro) Then
            Call supCampoPreenchido(Me.txtnmLogradouro)

        End If

    End Sub

End Class
