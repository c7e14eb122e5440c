' Lets the user assign a street-type code to person addresses that have none (cdTipoLogradouro =
' 0), grouped by their leading word. CarregaGrid rebuilds glfGrid and fills it with each distinct
' prefix, cut at the first colon, space or period, plus its length in a hidden Posicao column. For
' each prefix the user picks a type and an action. sbbButtonBar_Grava checks the pairs with
' validaSiglaAcao, runs executaAcaoSigla for each complete row, then calls sbbButtonBar_Limpa to
' reload. Rows given a nonzero code no longer match the load query.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SUControls
Imports VBLibrary.VB6Methods

Public Class clreSocialConversaodeLogradouroPessoa
    Inherits SUControlador

    Private WithEvents glfGrid As SULibrary.clsGridData
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents trgConversaoLogradouro As SUControls.ISUGrid

    ''' <summary>
    ''' Runs after a cell edit is accepted: any non-empty value enables Grava, and Dados is moved to
    ''' the edited row before the column-specific handling.
    ''' </summary>
    Private Sub glfGrid_DepoisValidateCell(ByVal Row As Integer, ByVal col As Short, ByVal ColumnName As String, ByVal Value As String, ByRef Cancel As Boolean) Handles glfGrid.DepoisValidateCell
        Try

            If Value <> "" Then
                sbbButtonBar.Buttons.Item("Grava").Enabled = True
            End If

            glfGrid.Dados.Index = Row

            Select Case ColumnName
                Case "DsLogradouroAltera", "DsLogradouroAdiciona"
                    glfGrid.Dados.Fields(ColumnName).AsString = glfGrid.Dados.Fields(ColumnName).AsString
                    glfGrid.AtualizaLinha(Row)
            End Select

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub sbbButtonBar_Grava()

        Dim msValor As String
        Dim msValorSigla As String
        Dim msValorAcao As String

        msValor = ""
        msValorSigla = ""
        msValorAcao = ""


        ' 11 shows the hourglass pointer and 0 restores the default.
        Screen6.MousePointer = 11

        ' Authorization is checked before the error handler is installed, so a refusal only
        ' restores the pointer and leaves.
        If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then
            Screen6.MousePointer = 0
            Exit Sub
        End If

        On Error GoTo Trata_Erro

        Call InstanciaProgressoCria("", 1, False, "Verificando Logradouro...", " ", " ", " ", False)

        msValor = ""
        msValorSigla = ""
        msValorAcao = ""

        ' A failed validation jumps to Trata_Erro with no error raised, so Err.Number is 0 and
        ' only the progress dialog and pointer are reset. No row is updated, because validation
        ' runs before the loop.
        If Not validaSiglaAcao Then
            GoTo Trata_Erro
        End If

        glfGrid.Dados.MoveFirst()
        While Not glfGrid.Dados.EOF

            msValor = glfGrid.Dados.Fields("DsLogradouro").AsString
            msValorSigla = glfGrid.Dados.Fields("DsLogradouroSigla").AsString
            msValorAcao = glfGrid.Dados.Fields("DsLogradouroAcao").AsString

            ' Rows with both combos blank are skipped; the " " placeholder counts as blank through
            ' campoVazio.
            If Not campoVazio(msValorSigla) And _
               Not campoVazio(msValorAcao) Then

                Call InstanciaProgressoAtualiza("", "Verificando Logradouro... " & msValor, "", "", 0)

                ' Each row runs its own UPDATE. If one fails, rows already processed keep their
                ' changes and the grid is not reloaded.
                If Not executaAcaoSigla(msValor, msValorSigla, msValorAcao, _
                                    glfGrid.Dados.Fields("Posicao").AsInteger) Then
                    GoTo Trata_Erro
                End If

            End If

            glfGrid.Dados.MoveNext()

        End While

        Call InstanciaProgressoDestroi()

        ' Reloading clears the grid and reads the prefixes again from the database.
        Call sbbButtonBar_Limpa()

        sbbButtonBar.Buttons.Item("Grava").Enabled = False

        Screen6.MousePointer = 0

        Exit Sub

Trata_Erro:

        Call InstanciaProgressoDestroi

        ' supVerificaErro decides the outcome: 1 retries the failing statement through Resume, and
        ' 2 clears the form and leaves. Any other result falls through to restore the pointer.
        If Err.Number <> 0 Then
            Select Case supVerificaErro(Err)
                Case 1
                    Resume
                Case 2
                    Call supLimpaForm(Form)
                    Exit Sub
            End Select
        End If

        Screen6.MousePointer = 0

    End Sub

    ''' <summary>
    ''' Creates a new clsGridData bound to trgConversaoLogradouro and defines the read-only prefix,
    ''' the type combo, the action combo and the hidden position column.
    ''' </summary>
    Private Sub subInicializaGrid()

        Dim llcSubItem As SULibrary.clsContainer
        Dim lclGrid As SULibrary.clsGridColumn

        llcSubItem = New SULibrary.clsContainer

        glfGrid = New SULibrary.clsGridData

        glfGrid.Grid = trgConversaoLogradouro
        glfGrid.PermiteInserirRegistros = True
        glfGrid.PermiteExcluirRegistros = True
        glfGrid.ExcluirLinhaVaziaAoSair = False
        glfGrid.Editavel = True

        If supAmbienteDesktop() Then
            trgConversaoLogradouro.ExitMode = SUGridSelectionExitMode.veMoveActiveCell
        End If

        glfGrid.AdicionaColuna("DsLogradouro", enuGridColumnType.glTextColumn, _
            "Logradouros do Endereço da Pessoa")
        lclGrid = glfGrid.ColunaPorNome("DsLogradouro")
        lclGrid.Editavel = False
        lclGrid.Visivel = True
        lclGrid.Obrigatorio = False
        lclGrid.Largura = 30
        lclGrid.AlinhamentoConteudo = vbLeftJustify
        lclGrid.AlinhamentoTitulo = vbLeftJustify

        glfGrid.AdicionaColuna("DsLogradouroSigla", enuGridColumnType.glComboColumn, "Sigla")
        lclGrid = glfGrid.ColunaPorNome("DsLogradouroSigla")
        lclGrid.Editavel = True
        lclGrid.Visivel = True
        lclGrid.Obrigatorio = False
        lclGrid.AlinhamentoConteudo = vbLeftJustify
        lclGrid.AlinhamentoTitulo = vbLeftJustify
        lclGrid.Largura = 20

        ' The single-space item gives an empty choice, which campoVazio treats as blank.
        lclGrid.AdicionaItemCombo(" ", " ")
        ' Types are read through glbDataBaseODBC, while addresses go through
        ' glbDatabaseEmpresaODBC. Each item stores cdTipoLogradouro and displays naTipoLogradouro
        ' and nmTipoLogradouro joined by a dash.
        glbSQL = "SELECT cdTipoLogradouro, naTipoLogradouro, nmTipoLogradouro FROM TipoLogradouro ORDER BY nmTipoLogradouro"
        ' If this load fails, the method returns here, before the action and position columns are
        ' added and before MontaGrid.
        If Not llcSubItem.LoadFromSQL(glbSQL, glbDataBaseODBC, 0, False) Then
            Exit Sub
        End If

        While Not llcSubItem.EOF
            lclGrid.AdicionaItemCombo(llcSubItem.Fields("cdTipoLogradouro").AsString, llcSubItem.Fields("naTipoLogradouro").AsString & " - " & llcSubItem.Fields("nmTipoLogradouro").AsString)
            llcSubItem.MoveNext()
        End While
        llcSubItem = Nothing
        lclGrid = Nothing

        glfGrid.AdicionaColuna("DsLogradouroAcao", enuGridColumnType.glComboColumn, "Adicionar/Substituir")
        lclGrid = glfGrid.ColunaPorNome("DsLogradouroAcao")
        lclGrid.Editavel = True
        lclGrid.Visivel = True
        lclGrid.Obrigatorio = False
        lclGrid.AlinhamentoConteudo = vbLeftJustify
        lclGrid.AlinhamentoTitulo = vbLeftJustify
        lclGrid.AdicionaItemCombo(" ", " ")
        lclGrid.AdicionaItemCombo("A", "Adicionar")
        lclGrid.AdicionaItemCombo("S", "Substituir")
        lclGrid.Largura = 15

        ' Holds the prefix length computed by CarregaGrid; executaAcaoSigla uses it to locate and
        ' cut the prefix.
        glfGrid.AdicionaColuna("Posicao", enuGridColumnType.glNumberColumn, "Posicao")
        lclGrid = glfGrid.ColunaPorNome("Posicao")
        lclGrid.Editavel = False
        lclGrid.Visivel = False

        glfGrid.MontaGrid()

        glfGrid.Atualiza()

    End Sub

    ''' <summary>
    ''' Scans every row and stops at the first one with only one of Sigla and action filled. It
    ''' shows a warning (style 48) and returns False. Rows with both or neither filled pass.
    ''' </summary>
    Private Function validaSiglaAcao() As Boolean

        '// Se o logradouro foi informado alguma sigla, a Ação não pode estar vazia
        '// Se a ação foi informado alguma valor, a Sigla não pode estar vazia

        validaSiglaAcao = True

        glfGrid.Dados.MoveFirst()

        While Not glfGrid.Dados.EOF

            If Not campoVazio(glfGrid.Dados.Fields("DsLogradouroSigla").AsString) And _
               campoVazio(glfGrid.Dados.Fields("DsLogradouroAcao").AsString) Then

                Call supSMsgBox("O campo 'Adicionar/Substituir' deve ser preenchido", 48)
                validaSiglaAcao = False
                Exit While

            ElseIf campoVazio(glfGrid.Dados.Fields("DsLogradouroSigla").AsString) And _
                  Not campoVazio(glfGrid.Dados.Fields("DsLogradouroAcao").AsString) Then

                Call supSMsgBox("O campo 'Sigla' deve ser preenchido", 48)
                validaSiglaAcao = False
                Exit While
            End If

            glfGrid.Dados.MoveNext()

        End While

    End Function

    ''' <summary>
    ''' Removes every space before testing, so an empty string, the " " placeholder or any all-space
    ''' value counts as empty.
    ''' </summary>
    Private Function campoVazio(ByVal Valor As String) As Boolean
        campoVazio = True

        Valor = Replace(Valor, " ", "")

        If Valor <> "" Then
            campoVazio = False
        End If

    End Function

    ''' <summary>
    ''' Calls subInicializaGrid first, so each load starts from a fresh grid object before the
    ''' prefixes are read into Dados.
    ''' </summary>
    Private Sub CarregaGrid()

        Dim msSelect As String

        Call subInicializaGrid()

        msSelect = ""
        ' Each address takes the lowest of its first colon, first space (counted after LTRIM) and
        ' first period, and that many leading characters become the prefix. For 'R. Flores 10' the
        ' period is at 2 and the space at 3, giving 'R.' with Posicao 2. For 'Rua Flores' the
        ' result is 'Rua ' with Posicao 4. DISTINCT keeps one row per prefix and length.
        msSelect = msSelect & " SELECT DISTINCT SUBSTRING(dsEndereco, 1, Posicao) DsLogradouro, Posicao"
        msSelect = msSelect & "   FROM (SELECT MIN(Caracter) Posicao, "
        msSelect = msSelect & "                LTRIM(dsEndereco) dsEndereco "
        msSelect = msSelect & "          FROM (SELECT CHARINDEX(':', dsEndereco) Caracter, "
        msSelect = msSelect & "                       dsEndereco "
        msSelect = msSelect & "                  FROM EnderecoPessoa "
        msSelect = msSelect & "                 WHERE cdTipoLogradouro = 0 "
        ' The > 0 filters drop characters that are not found, so an address with none of the three
        ' characters never appears.
        msSelect = msSelect & "                   AND CHARINDEX(':', dsEndereco) > 0 "
        msSelect = msSelect & "                 UNION "
        msSelect = msSelect & "                SELECT CHARINDEX(' ', LTRIM(dsEndereco)) Caracter, "
        msSelect = msSelect & "                       dsEndereco "
        msSelect = msSelect & "                  FROM EnderecoPessoa "
        msSelect = msSelect & "                 WHERE cdTipoLogradouro = 0 "
        msSelect = msSelect & "                   AND CHARINDEX(' ', LTRIM(dsEndereco)) > 0 "
        msSelect = msSelect & "                 UNION "
        msSelect = msSelect & "                SELECT CHARINDEX('.', dsEndereco) Caracter, "
        msSelect = msSelect & "                       dsEndereco "
        msSelect = msSelect & "                  FROM EnderecoPessoa "
        msSelect = msSelect & "                 WHERE cdTipoLogradouro = 0 "
        msSelect = msSelect & "                   AND CHARINDEX('.', dsEndereco) > 0) A "
        msSelect = msSelect & "      GROUP BY dsEndereco) B "
        msSelect = msSelect & "  ORDER BY 1; "

        glfGrid.Dados.LoadFromSQL(msSelect, glbDatabaseEmpresaODBC, 0, False)

    End Sub


    ''' <summary>
    ''' Empties both the data and the grid control, reloads from the database and disables Grava
    ''' until a cell is edited again.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try

            glbCdAtivo = 0

            Screen6.MousePointer = 11

            glfGrid.Dados.DeleteAll()
            trgConversaoLogradouro.Clear()

            Call CarregaGrid()

            ' CarregaGrid replaced glfGrid, so the new grid is built and refreshed here after its
            ' data is loaded.
            glfGrid.MontaGrid()
            glfGrid.Atualiza()

            sbbButtonBar.Buttons.Item("Grava").Enabled = False

            Screen6.MousePointer = 0

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Applies the default form settings and loads the grid the same way sbbButtonBar_Limpa does,
    ''' without clearing first.
    ''' </summary>
    Public Sub Form_Load()
        Try

            Screen6.MousePointer = 11

            Call ajustaPropriedadesPadrao(Form)

            Call CarregaGrid()

            glfGrid.MontaGrid()

            glfGrid.Atualiza()

            Screen6.MousePointer = 0

            glbCdAtivo = 0

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Builds one UPDATE that sets the chosen code on every address whose first parPosicao
    ''' characters, left-trimmed, equal the prefix. The WHERE does not filter on the current code.
    ''' The Short parameters receive a grid string and an integer through Option Strict Off
    ''' conversion.
    ''' </summary>
    Private Function executaAcaoSigla(ByVal parEndereco As String, _
                                      ByVal parCodSigla As Short, _
                                      ByVal parAcao As String, _
                                      ByVal parPosicao As Short) As Boolean

        Dim strSQL As String

        strSQL = "UPDATE EnderecoPessoa SET"
        strSQL = strSQL & " cdTipoLogradouro = " & CStr(parCodSigla)

        ' For 'S' the prefix is also cut off. With 'Rua Flores' and Posicao 4, SUBSTRING from 5
        ' gives 'Flores', and LTRIM removes any spaces left between the prefix and the name. For
        ' 'A' the text is kept.
        If parAcao = "S" Then

            strSQL = strSQL & ", dsEndereco = " & _
                  "LTRIM(SUBSTRING(LTRIM(dsEndereco), " & CStr(parPosicao + 1) & ", " & _
                  "LEN(dsEndereco)))"

        End If

        ' Single quotes in the prefix are doubled so that it stays within one SQL string literal.
        strSQL = strSQL & _
              " WHERE LTRIM(SUBSTRING(dsEndereco, 1, " & _
              CStr(parPosicao) & ")) = '" & Replace(parEndereco, "'", "''") & "'"

        executaAcaoSigla = supExecutaSQL(strSQL, 0, glbDatabaseEmpresaODBC)

    End Function

    Public Sub Form_Unload(ByRef Cancel As Short)

        ' Exceptions from closing the snapshot are swallowed so the form still unloads.
        Try

            '// Antes de sair do formulario, fecha o snapshot para nao
            '// ficar com locks desnecessario no SQL (19323)
            glbSnapShot.Close()

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Passes the hosting form to the SUControlador base.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

End Class
