' Exports selected record sets (personnel, positions, scholarship holders, pension beneficiaries,
' pension and retirement earnings) to text files, and provides the database lookups and
' output-file handling that the generators use. Each Busca/Acessa lookup builds a SQL string,
' opens a snapshot recordset on the company database, reads only the first row, returns an empty
' string or zero on query failure or no rows, and closes the recordset in Finally.
' sbbButtonBar_Grava validates the form and splits the typed path into glfNmDir and glfNmArquivo.
' It then runs each checked generator in a fixed order and stops at the first failure or whenever
' glfCancela is set. AbreArquivo turns the same path fields into an opened output file number, and
' AcessaOrgao leaves glfNivel for BuscaLocalizacao to compare against glfInQuebra.
Option Strict Off
Option Explicit On

Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary

Partial Public Class clrGeraSigfis
    Inherits SULibrary.SUControlador

    Dim glfNumeroArquivo As Short
    Dim glfDtCompetencia As Object
    Dim glfTemErro As Short
    ''' <summary>
    ''' Passed to supTiraMascara in BuscaLocalizacao when the mask is stripped from the lotação
    ''' code.
    ''' </summary>
    Dim glfRetorno As Short
    Dim glfTamanhoMascara As Short
    ''' <summary>
    ''' Cancel flag: cleared before generation and checked after every generator in
    ''' sbbButtonBar_Grava; any nonzero value stops the run through TrataErroGravacao.
    ''' </summary>
    Dim glfCancela As Short
    ''' <summary>
    ''' Counters reset to 0 at the start of each generation run in sbbButtonBar_Grava.
    ''' </summary>
    Dim glfCdContador As Short
    Dim glfCdContador1 As Short
    Dim glfTotalReg As Short
    Dim glfDtFim As Object
    Dim glfDtInicio As Object
    ''' <summary>
    ''' Break level used by BuscaLocalizacao: 0 means no organogram filter, 1 to 8 resolve the
    ''' lotação through AcessaOrgao, and any other value filters on a single space.
    ''' </summary>
    Dim glfInQuebra As Short
    ''' <summary>
    ''' Level (nrNivel) of the last lotação read by AcessaOrgao; it keeps its previous value when no
    ''' row is found.
    ''' </summary>
    Dim glfNivel As Short
    Dim glfTemAtoAdm As Short
    Dim glfTemDoctoAdm As Short
    Dim glfTemAtoRes As Short
    Dim glfTemDoctoRes As Short
    Dim glfTemAtoNom As Short
    Dim glfTemAtoApo As Short
    Dim glfTemAtoAfa As Short
    Dim glfTemDoctoAFa As Short
    Dim glfTemHistCedencia As Short
    Dim glfTemporario As Short
    Dim glfCdLocal As Short
    Dim glfPriVez As Short
    Dim glfNivelCabecalho As Short


    ''' <summary>
    ''' Returns an open output file number, or -1 if the directory does not exist or the file cannot
    ''' be created.
    ''' </summary>
    Private Function AbreArquivo(ByVal PArquivo As Object) As Short
        'UPGRADE_NOTE: var foi atualizado para var_Renamed. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
        Dim var_Renamed As Short
        Dim employee As Short
        AbreArquivo = -1
        ' Errors do not raise here; Err.Number is read after FileOpen6 to detect a failed open.
        On Error Resume Next
        employee = VBLibrary.VB6FileMethods.FreeFile6(0)
        'Abre Arquivo data grava infromação e fecha
        If glfNmArquivo = "" Then
            ' With no name set, the default comes from the first checked option in this order:
            ' Pessoal, Pensão, Provento, Cargos, Bolsa; with none checked the name stays empty.
            If chkPessoal.Value <> 0 Then
                glfNmArquivo = "PESSOAL.TXT"
            ElseIf chkPensao.Value <> 0 Then
                glfNmArquivo = "BENEFPEN.TXT"
            ElseIf chkProventoPensao.Value <> 0 Then
                glfNmArquivo = "PROVAPO.TXT"
            ElseIf chkCargos.Value <> 0 Then
                glfNmArquivo = "CARGO.TXT"
            ElseIf chkBolsa.Value <> 0 Then
                glfNmArquivo = "BOLSA.TXT"
            End If
        End If
        'Cria arquivo em Path
        If glfNmDir = "" Then
            ' With no directory chosen, the process's current directory is used.
            glfNmDir = VBLibrary.VB6VariantMethods.CurDir6("")
        End If
        ' Avoids a doubled separator: "C:\Saida" plus "PESSOAL.TXT" gives "C:\Saida\PESSOAL.TXT",
        ' and "C:\Saida\" gives the same.
        If Right(glfNmDir, 1) = "\" Then
            txtnmArquivo.Text = glfNmDir & Trim(glfNmArquivo)
        Else
            txtnmArquivo.Text = glfNmDir & "\" & Trim(glfNmArquivo)
        End If
        ' Compare mode 1 is textual, so ".TXT" also matches; the extension is added only when
        ' absent, and the full path is rebuilt below.
        If InStr(1, txtnmArquivo.Text, ".txt", 1) <= 0 Then glfNmArquivo = glfNmArquivo & ".txt"
        If Right(glfNmDir, 1) = "\" Then
            txtnmArquivo.Text = glfNmDir & Trim(glfNmArquivo)
        Else
            txtnmArquivo.Text = glfNmDir & "\" & Trim(glfNmArquivo)
        End If
        ' Single spaces are the values left behind if the path contains no backslash.
        glfNmDir = " "
        glfNmArquivo = " "

        ' Scanning from the end, the first start position with a backslash at or after it is the
        ' last backslash. For "C:\Saida\PESSOAL.TXT" this is position 9, giving glfNmDir
        ' "C:\Saida\" and glfNmArquivo "PESSOAL.TXT".
        For var_Renamed = VBLibrary.VB6Methods.Len6(txtnmArquivo.Text) To 1 Step -1
            If InStr(var_Renamed, txtnmArquivo.Text, "\", CompareMethod.Text) > 0 Then
                glfNmDir = Mid(txtnmArquivo.Text, 1, InStr(var_Renamed, txtnmArquivo.Text, "\", CompareMethod.Text))
                glfNmArquivo = Mid(txtnmArquivo.Text, VBLibrary.VB6Methods.Len6(glfNmDir) + 1, VBLibrary.VB6Methods.Len6(txtnmArquivo.Text))
                Exit For
            End If
        Next var_Renamed

        'Código de bateria de taste para Procura  
        If VBLibrary.VB6Methods.Dir6(Trim(glfNmDir), vbDirectory) = "" Then
            supSMsgBox("O caminho informado é inválido.", vbExclamation)
            Exit Function
        End If

        ' From here on glfNmArquivo holds the full path rather than the bare name.
        glfNmArquivo = txtnmArquivo.Text

        ' Any existing file with this name is deleted before it is opened again.
        If VBLibrary.VB6Methods.Dir6(glfNmArquivo, vbNormal) <> "" Then
            'UPGRADE_WARNING: Dir tem um novo comportamento. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DA2A2F83352"'
            Kill(glfNmArquivo)
        End If

        ' Output mode opens the file for sequential text writing.
        VBLibrary.VB6FileMethods.FileOpen6(employee, glfNmArquivo, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        If Err.Number <> 0 Then
            supSMsgBox("Erro na criação do arquivo " & glfNmArquivo & ".", vbExclamation)
            Exit Function
        End If

        ' Reached only when the open reported no error; otherwise the -1 set at entry is returned.
        AbreArquivo = employee

    End Function

    ''' <summary>
    ''' Returns cdLotacao for the given local within the selected organogram, or an empty string. As
    ''' a side effect it stores the row's nrNivel in glfNivel, which BuscaLocalizacao reads right
    ''' after this call.
    ''' </summary>
    Private Function AcessaOrgao(ByVal PLocal As Object) As String

        Dim rsTemp As VBLibrary.DAORecordset = Nothing
        Dim SQL As String

        Try
            SQL = "SELECT *" & vbNewLine
            SQL = SQL & "FROM Lotacao" & vbNewLine
            SQL = SQL & "WHERE cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma & vbNewLine
            SQL = SQL & "    AND cdLocal = " & PLocal
            If Not supCreateRecordset(SQL, OpenRecordsetType.Snapshot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbtpSnapShot, glbPlataforma, rsTemp) Then
                AcessaOrgao = ""
            Else
                If Not rsTemp.EOF Then
                    glfNivel = rsTemp("nrNivel").Value
                    AcessaOrgao = rsTemp("cdLotacao").Value
                Else
                    AcessaOrgao = ""
                End If
            End If
        Finally
            If rsTemp IsNot Nothing Then
                rsTemp.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Returns the newest attribution text (highest sqAtribuicao) for a position, optionally
    ''' narrowed by function. Val makes a non-numeric position code 0.
    ''' </summary>
    Private Function BuscaAtribuicao(ByVal parCodigo As Object, ByVal parCodigo1 As Object) As String
        'Esta função busca as atribuições de um determinado cargo/funcao pela Data de inicio e fim.

        Dim rsTemp As VBLibrary.DAORecordset = Nothing
        Dim SQL As String

        Try
            SQL = "SELECT TOP 1 dsAtribuicao " & _
                  "FROM cargoAtribuicoes " & _
                  "WHERE cdCargo = " & Val(parCodigo)
            ' An empty function code leaves the query filtered by position only.
            If parCodigo1 <> "" Then
                ' Single quotes are doubled so the function code stays one SQL string literal.
                SQL = SQL & _
                " AND cdfuncao = '" & Replace(parCodigo1 & "", "'", "''") & "'"
            End If
            SQL = SQL & _
            " ORDER BY sqAtribuicao DESC"
            If Not supCreateRecordset(SQL, OpenRecordsetType.Snapshot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbtpSnapShot, glbPlataforma, rsTemp) Then
                BuscaAtribuicao = ""
            Else
                If Not rsTemp.EOF Then
                    BuscaAtribuicao = rsTemp("dsAtribuicao").Value
                Else
                    BuscaAtribuicao = ""
                End If
            End If
        Finally
            If rsTemp IsNot Nothing Then
                rsTemp.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Returns the description of one function of the position, picked by the filter rules below
    ''' and, when several rows match, by the highest cdFuncao.
    ''' </summary>
    Private Function BuscaCargoFuncao(ByVal PCodigo As Object, Optional ByVal PcdFuncao As Object = 0) As String
        'Esta função busca as funções de um determinado cargo.

        Dim rsTemp As VBLibrary.DAORecordset = Nothing
        Dim SQL As String
        'UPGRADE_NOTE: pcdFuncao foi atualizado para pcdFuncao_Renamed. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
        Dim pcdFuncao_Renamed As String

        Try
            SQL = "SELECT TOP 1 dsFuncao, cdFuncao" & vbNewLine
            SQL = SQL & _
                  "FROM cargoFuncao" & vbNewLine
            SQL = SQL & _
                  "WHERE cdCargo = " & Val(PCodigo)
            ' A positive code filters on that function. A blank value filters on cdFuncao equal to
            ' the position code. The default 0 matches neither test ("0" is not blank), so no
            ' function filter is added and the highest function of the position wins.
            If Val(PcdFuncao) > 0 Then
                SQL = SQL & _
                " AND cdFuncao = " & Val(PcdFuncao)
            ElseIf Trim(PcdFuncao) = "" Then
                SQL = SQL & _
                " AND cdFuncao = " & Val(PCodigo)
            End If
            SQL = SQL & _
            " ORDER BY cdFuncao DESC"
            If Not supCreateRecordset(SQL, OpenRecordsetType.Snapshot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbtpSnapShot, glbPlataforma, rsTemp) Then
                BuscaCargoFuncao = ""
            Else
                If Not rsTemp.EOF Then
                    pcdFuncao_Renamed = rsTemp("cdFuncao").Value
                    BuscaCargoFuncao = rsTemp("dsFuncao").Value
                Else
                    BuscaCargoFuncao = ""
                End If
            End If
        Finally
            If rsTemp IsNot Nothing Then
                rsTemp.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Returns the value of the first salary band linked to the position, ordered by salary
    ''' structure, band group and band sequence, or 0 when none exists.
    ''' </summary>
    Private Function BuscaFaixasCargo(ByVal pCargo As Object) As Double
        'Esta função busca paga faixa bases no cargo.

        Dim rsTemp As VBLibrary.DAORecordset = Nothing
        Dim SQL As String

        Try
            SQL = "SELECT TOP 1 vlFaixaSalarial" & vbNewLine
            SQL = SQL & _
                  "FROM CargoSalarioFaixa,SalarioFaixa" & vbNewLine
            SQL = SQL & _
                  "WHERE cdCargo = " & pCargo & vbNewLine
            SQL = SQL & _
                  "    AND CargoSalarioFaixa.cdEstruturaSalarial = SalarioFaixa.cdEstruturaSalarial" & vbNewLine
            SQL = SQL & _
                  "    AND CargoSalarioFaixa.cdGrupoFaixaSalarial = SalarioFaixa.cdGrupoFaixaSalarial" & vbNewLine
            SQL = SQL & _
                  "ORDER BY CargoSalarioFaixa.cdEstruturaSalarial,CargoSalarioFaixa.cdGrupoFaixaSalarial,SalarioFaixa.nrSequenciaFaixa"
            If Not supCreateRecordset(SQL, OpenRecordsetType.Snapshot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbtpSnapShot, glbPlataforma, rsTemp) Then
                BuscaFaixasCargo = 0
            Else
                If Not rsTemp.EOF Then
                    BuscaFaixasCargo = rsTemp("vlFaixaSalarial").Value
                Else
                    BuscaFaixasCargo = 0
                End If
            End If
        Finally
            If rsTemp IsNot Nothing Then
                rsTemp.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Reads one column, named by PCampo, from the SigfisCadastro row for the registration and
    ''' contract. Appending "" turns a Null column into an empty string.
    ''' </summary>
    Private Function BuscaInformacaoSigfisCadastro(ByVal PMatricula As Object, ByVal PContrato As Object, ByVal PCampo As Object) As String

        Dim rsTemp As VBLibrary.DAORecordset = Nothing
        Dim SQL As String

        Try
            SQL = "SELECT " & PCampo & vbNewLine
            SQL = SQL & _
                  "FROM SigfisCadastro" & vbNewLine
            SQL = SQL & _
                  "WHERE CdMatricula = " & PMatricula & vbNewLine
            SQL = SQL & _
                  "  AND SqContrato = " & PContrato
            If Not supCreateRecordset(SQL, OpenRecordsetType.Snapshot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbtpSnapShot, glbPlataforma, rsTemp) Then
                BuscaInformacaoSigfisCadastro = ""
            Else
                If Not rsTemp.EOF Then
                    BuscaInformacaoSigfisCadastro = rsTemp.Fields(PCampo).Value & ""
                Else
                    BuscaInformacaoSigfisCadastro = ""
                End If
            End If
        Finally
            If rsTemp IsNot Nothing Then
                rsTemp.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Returns cdOrgao from SigfisOrgaoLotacao, found through the lotação of the given local, or an
    ''' empty string.
    ''' </summary>
    Private Function BuscaLocalizacao(ByVal PLocal As Object) As String

        Dim rsTemp As VBLibrary.DAORecordset = Nothing
        Dim SQL As String
        Dim cdLotacao As String

        Try
            ' For break levels 1 to 8, the local's lotação is resolved first. When its level is
            ' deeper than the break level (for example level 4 with break 2), ProcuraOrgaoPai is
            ' called before the mask is stripped.
            If glfInQuebra > 0 And glfInQuebra < 9 Then
                glfCdOrgao = AcessaOrgao(PLocal)
                If glfNivel > glfInQuebra Then ProcuraOrgaoPai()
                cdLotacao = supTiraMascara(glfCdOrgao, glfRetorno)
            Else
                cdLotacao = Space(1)
            End If

            ' With break level 0, no filter is applied and the first row's cdOrgao is returned.
            If glfInQuebra = 0 Then 'caso não tenha organograma (nao pega o cdOrgao da SigfisOrgaoLotacao)
                SQL = "SELECT * FROM SigfisOrgaoLotacao "
            Else
                SQL = "SELECT * FROM SigfisOrgaoLotacao " & "WHERE cdLotacao = '" & Replace(cdLotacao, "'", "''") & "'"
            End If

            If Not supCreateRecordset(SQL, OpenRecordsetType.Snapshot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbtpSnapShot, glbPlataforma, rsTemp) Then
                BuscaLocalizacao = ""
            Else
                If Not rsTemp.EOF Then
                    BuscaLocalizacao = rsTemp("cdOrgao").Value
                Else
                    BuscaLocalizacao = ""
                End If
            End If
        Finally
            If rsTemp IsNot Nothing Then
                rsTemp.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Maps tpCargo to the export code: 2 becomes 1, 1 becomes 2, 3 stays 3, and any other value
    ''' becomes 9. 0 means the position was not found or the query failed.
    ''' </summary>
    Private Function BuscaTipoCargo(ByVal pcdCargo As Object) As Short

        Dim rsTemp As VBLibrary.DAORecordset = Nothing
        Dim SQL As String

        Try
            SQL = "SELECT * FROM Cargo" & vbNewLine
            SQL = SQL & _
                  "WHERE cdCargo = " & pcdCargo
            If Not supCreateRecordset(SQL, OpenRecordsetType.Snapshot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbtpSnapShot, glbPlataforma, rsTemp) Then
                BuscaTipoCargo = 0
            Else
                If Not rsTemp.EOF Then
                    Select Case rsTemp("tpCargo").Value
                        Case 2
                            BuscaTipoCargo = 1
                        Case 1
                            BuscaTipoCargo = 2
                        Case 3
                            BuscaTipoCargo = 3
                        Case Else
                            BuscaTipoCargo = 9
                    End Select
                Else
                    BuscaTipoCargo = 0
                End If
            End If
        Finally
            If rsTemp IsNot Nothing Then
                rsTemp.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' With PDisponivel true, returns vacancies occupied at dtDe plus function movements between
    ''' dtDe and dtAte from glfTabelaWork; otherwise returns the vacancy count up to dtDe.
    ''' </summary>
    Private Function BuscaVagas(ByVal pCargo As Object, ByVal PDisponivel As Object) As Short
        'Esta função busca vagas emitidas para um cargo

        Dim i As Short
        Dim objVaga As clsQuadroVagas

        i = 0

        objVaga = New clsQuadroVagas
        BuscaVagas = 0

        ' The total is always queried, though it is returned only in the second case.
        i = objVaga.RetornaQuantidadeVagas(pCargo, dadosSelecaoFuncionario.dtDe, "<=")

        If PDisponivel Then
            BuscaVagas = objVaga.RetornaQuantidadeVagasOcupadas(pCargo, dadosSelecaoFuncionario.dtDe, 0, 0) + objVaga.RetornaQuantidadeMovimentoFuncao(pCargo, dadosSelecaoFuncionario.dtDe, dadosSelecaoFuncionario.dtAte, glfTabelaWork, 0, 0)
        Else
            BuscaVagas = i
        End If
        objVaga = Nothing

    End Function

    ''' <summary>
    ''' Returns the contract regime type of the employment bond, or an empty string when it is not
    ''' found.
    ''' </summary>
    Private Function BuscaVinculo(ByVal PVinculo As Object) As String

        Dim rsTemp As VBLibrary.DAORecordset = Nothing
        Dim SQL As String

        Try
            SQL = "SELECT tpRegimeContrato" & vbNewLine
            SQL = SQL & _
                  "FROM VinculoEmpregaticio" & vbNewLine
            SQL = SQL & _
                  "WHERE cdVinculoEmpregaticio = " & PVinculo
            If Not supCreateRecordset(SQL, OpenRecordsetType.Snapshot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbtpSnapShot, glbPlataforma, rsTemp) Then
                BuscaVinculo = ""
            Else
                If Not rsTemp.EOF Then
                    BuscaVinculo = rsTemp("tpRegimeContrato").Value
                Else
                    BuscaVinculo = ""
                End If
            End If
        Finally
            If rsTemp IsNot Nothing Then
                rsTemp.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Routes button bar events: "Seleciona" to the selection command and "Gera" to the generation;
    ''' other event names are ignored.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        ' '======================================================================
        ' ' Objetivo: Tratar outros eventos.
        ' '======================================================================
        Try

            Select Case parEvento

                Case "Seleciona"
                    cmdSeleciona_Click()
                Case "Gera"
                    sbbButtonBar_Grava()

            End Select

        Catch ex As System.Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Shows a save dialog and splits the chosen path into glfNmDir and glfNmArquivo; it does
    ''' nothing outside the desktop environment.
    ''' </summary>
    Public Sub txtnmArquivo_ButtonClick()

        ' 'Essa procedure é responsável por atribuir ao campo texto chamado txtArquivo 
        ' 'o arquivo que foi selecionado pelo usuário.

        Dim var_Renamed As Short
        Try

            If Not supAmbienteDesktop Then Exit Sub

            VBLibrary.VB6Methods.DoEvents6()

            'Nome do arquivo padrão
            glfNmArquivo = "PESSOAL.TXT"

            ' The first filter offers only the default name; the second allows any file.
            cmdAchaArquivo.Filter = "Arquivos SIGFIS(" & glfNmArquivo & ")|" & glfNmArquivo & "|Todos Arquivos (*.*)|*.*"
            cmdAchaArquivo.FilterIndex = 1
            cmdAchaArquivo.DefaultExt = ".TXT"
            'UPGRADE_WARNING: Caminho da unidade padrão associado a uma variável que o Visual Basic pode interpretar incorretamente. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="1DBECF43-7547-4EE9-A278-3D924C811FE8"'
            cmdAchaArquivo.InitDir = If(glfNmDir <> "", glfNmDir, VBLibrary.VB6VariantMethods.CurDir6(""))
            cmdAchaArquivo.FileName = ""
            cmdAchaArquivo.DialogTitle = "Salvar Como"

            ' Action 2 opens the common dialog in save mode.
            cmdAchaArquivo.Action = 2

            ' The field and path variables are updated only when the dialog raised no error.
            If Err.Number = 0 Then
                txtnmArquivo.Text = cmdAchaArquivo.FileName

                glfNmDir = " "
                glfNmArquivo = " "

                ' Same last-backslash split as in AbreArquivo.
                For var_Renamed = VBLibrary.VB6Methods.Len6(txtnmArquivo.Text) To 1 Step -1
                    If InStr(var_Renamed, txtnmArquivo.Text, "\", CompareMethod.Text) > 0 Then
                        glfNmDir = Mid(txtnmArquivo.Text, 1, InStr(var_Renamed, txtnmArquivo.Text, "\", CompareMethod.Text))
                        glfNmArquivo = Mid(txtnmArquivo.Text, VBLibrary.VB6Methods.Len6(glfNmDir) + 1, VBLibrary.VB6Methods.Len6(txtnmArquivo.Text))
                        Exit For
                    End If
                Next var_Renamed

                ' Only an empty remainder, as when the text ends with a backslash, makes the whole
                ' text the file name. With no backslash at all, the field keeps its single space.
                If glfNmArquivo = "" Then
                    glfNmArquivo = txtnmArquivo.Text
                End If

            End If

            supVoltaCampo(txtnmArquivo)

        Catch ex As System.Exception

            supTrataErro(Err(), Nothing)

        End Try

    End Sub


    ''' <summary>
    ''' Runs the whole export. It validates the form and path, resets counters and flags, then calls
    ''' each checked generator in order: Pessoal, Cargos, Bolsa, Pensão, Provento.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        ' 'Essa procedure é responsável por gravar o arquivo alterado.
        ' '

        'Verificar se todos os campos obrigatórios estão preenchidos

        If Not ValidaTela() Then Exit Sub

        If Not supCampoPreenchido(txtnmArquivo) Then Exit Sub

        Dim i As Integer

        ' The extension is added to the field itself, so the path that is split below always ends
        ' in ".txt".
        If InStr(1, txtnmArquivo.Text, ".txt", 1) <= 0 Then txtnmArquivo.Text = txtnmArquivo.Text & ".txt"

        glfNmDir = " "
        glfNmArquivo = " "

        ' Takes directory and file name from the last backslash, as in AbreArquivo.
        For i = VBLibrary.VB6Methods.Len6(txtnmArquivo.Text) To 1 Step -1
            If InStr(i, txtnmArquivo.Text, "\", CompareMethod.Text) > 0 Then
                glfNmDir = Mid(txtnmArquivo.Text, 1, InStr(i, txtnmArquivo.Text, "\", CompareMethod.Text))
                glfNmArquivo = Mid(txtnmArquivo.Text, VBLibrary.VB6Methods.Len6(glfNmDir) + 1, VBLibrary.VB6Methods.Len6(txtnmArquivo.Text))
                Exit For
            End If
        Next

        If InStr(1, glfNmArquivo, ".txt", 1) <= 0 Then glfNmArquivo = glfNmArquivo & ".txt"

        ' A name needs at least one character before ".txt". With no backslash, glfNmArquivo
        ' becomes " .txt", which trims to 4 characters and is rejected here.
        If VBLibrary.VB6Methods.Len6(Trim(glfNmArquivo)) < 5 Then
            supSMsgBox("Nome do arquivo não informado.", vbExclamation)
            supVoltaCampo(txtnmArquivo)
            Exit Sub
        End If

        'Código de bateria de taste para Procura  
        If (VBLibrary.VB6Methods.Dir6(Trim(glfNmDir), vbDirectory) = "") Or (Trim(glfNmDir) = "") Then
            supSMsgBox("O caminho informado é inválido.", vbExclamation)
            supVoltaCampo(txtnmArquivo)
            Exit Sub
        End If

        glfCdContador = 0
        glfCdContador1 = 0

        'Desabilita botão da grid para evitar mensagens desnecessárias
        sbbButtonBar.Buttons("Gera").Enabled = False
        glfCancela = 0

        If chkPessoal.Value <> 0 Then
            If Not geraPessoal() Then
                ' glfCancela is Short, so Not is bitwise: 0 gives -1 and the error message is
                ' shown, while -1 gives 0 and the failure is left to the cancel check that
                ' follows.
                If CBool(Not glfCancela) Then
                    supSMsgBox("Ocorreu um erro na geração de Pessoal." & Chr(13) & "Processo cancelado.", vbExclamation)
                    TrataErroGravacao()
                    Exit Sub
                End If
            End If
        End If

        ' A cancel raised inside a generator stops the remaining generators, even when that
        ' generator returned success.
        If glfCancela Then
            TrataErroGravacao()
            Exit Sub
        End If

        If chkCargos.Value <> 0 Then
            If Not GeraCargo() Then
                If CBool(Not glfCancela) Then
                    supSMsgBox("Ocorreu um erro na geração de Cargos." & Chr(13) & "Processo cancelado.", vbExclamation)
                    TrataErroGravacao()
                    Exit Sub
                End If
            End If
        End If

        If glfCancela Then
            TrataErroGravacao()
            Exit Sub
        End If

        If chkBolsa.Value <> 0 Then
            If Not GeraBolsa() Then
                If CBool(Not glfCancela) Then
                    supSMsgBox("Ocorreu um erro na geração de Bolsistas/Estagiários." & Chr(13) & "Processo cancelado.", vbExclamation)
                    TrataErroGravacao()
                    Exit Sub
                End If
            End If
        End If

        If glfCancela Then
            TrataErroGravacao()
            Exit Sub
        End If

        If chkPensao.Value <> 0 Then
            If Not GeraPensao() Then
                If CBool(Not glfCancela) Then
                    supSMsgBox("Ocorreu um erro na geração de Beneficiários de Pensao." & Chr(13) & "Processo cancelado.", vbExclamation)
                    TrataErroGravacao()
                    Exit Sub
                End If
            End If
        End If

        If glfCancela Then
            TrataErroGravacao()
            Exit Sub
        End If

        If chkProventoPensao.Value <> 0 Then
            If Not GeraProventoPensao() Then
                If CBool(Not glfCancela) Then
                    supSMsgBox("Ocorreu um erro na geração de Proventos de Aposentadoria/Pensão." & Chr(13) & "Processo cancelado.", vbExclamation)
                    TrataErroGravacao()
                    Exit Sub
                End If
            End If
        End If

        If glfCancela Then
            TrataErroGravacao()
            Exit Sub
        End If

        ' After every checked generator finishes, the form is cleared and the competence field is
        ' refilled with the month and year of dtDe.
        supSMsgBox("Processo de geração concluído.", vbInformation)
        supLimpaForm(MyBase.Form)

        mskdtCompetencia.Text = VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.CDate6(dadosSelecaoFuncionario.dtDe), "mm/yyyy", 0, 0)

    End Sub
#Region "Controles da Tela"

    ''' <summary>
    ''' The five check boxes choose which files are generated; AbreArquivo also uses them, in its
    ''' own order, to pick a default file name.
    ''' </summary>
    Public WithEvents chkPessoal As SUControls.ISUCheckBox

    Public WithEvents chkPensao As SUControls.ISUCheckBox

    Public WithEvents chkProventoPensao As SUControls.ISUCheckBox

    Public WithEvents chkCargos As SUControls.ISUCheckBox

    Public WithEvents chkBolsa As SUControls.ISUCheckBox

    ''' <summary>
    ''' Holds the full output path, typed by the user or filled from the save dialog.
    ''' </summary>
    Public WithEvents txtnmArquivo As SUControls.ISUMask

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    Public WithEvents mskdtCompetencia As SUControls.ISUMask

    ''' <summary>
    ''' Save dialog opened by txtnmArquivo_ButtonClick.
    ''' </summary>
    Public WithEvents cmdAchaArquivo As SUControls.SUCommonDialog

#End Region
End Class
