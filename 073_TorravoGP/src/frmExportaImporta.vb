' Loads the from/to mapping section of an import file into a work temporary table, writes user
' edits held in ArrayDePara back into that table, and saves changed mappings into the company
' database's DePara table. CarregaDePara fills the temporary table and the cboEstrangeira combo,
' AtualizaTemporaria applies edits, and AtualizaDePara persists every row whose destination
' differs from its origin. All three share the table named by locTabelaTemp, build their SQL in
' glbSQL and quote text through SqlTexto.
Imports VBLibrary
Imports SULibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmExportaImporta
    Inherits Torravo.GP.frmBase
    Dim dadosSelecaoFuncionario As Seleciona

    Dim snpProcessoTabela As DAORecordset
    Dim snpInsert As DAORecordset
    Dim snpWork As DAORecordset
    Dim snpEstrangeira As DAORecordset
    Dim locTemArquivoBinario As Short
    ''' <summary>
    ''' Position in the import file where the mapping section starts; CarregaDePara seeks there
    ''' before scanning for the header line.
    ''' </summary>
    Dim locPosicaoDePara As Double
    ''' <summary>
    ''' Form-level loop variables: AtualizaTemporaria uses x as its index and CarregaDePara reuses x
    ''' for the combo search result, so x holds nothing meaningful across calls.
    ''' </summary>
    Dim x As Short, Y As Short
    Dim locLinha As String
    Dim locArquivo As Short
    Dim locArquivoBinario As Short
    Dim ArrayCampos() As typQualquer
    ''' <summary>
    ''' Edited mapping rows, read from index 1 upward: campo1 is the origin value, campo3 and campo4
    ''' are the destination value and its description, and campo5, campo6, campo7 and campo10 are
    ''' the keys matched in the temporary table.
    ''' </summary>
    Dim ArrayDePara() As typQualquer
    Dim locComandoInsert As String
    Dim locCarregou As Short
    Dim locRetorno As String
    Dim locNomeArquivoBinario As String
    Dim locBuffer As String
    Dim locPosicaoBinario As Double
    Dim locTabelaAnterior As String
    Dim locSQL As String
    Dim locContador As Double
    Dim locCaminhoWork As String
    Dim locMaiorCdPessoa As Double
    Dim locWhere As String
    Dim locChaveComposta As String
    Dim locCampo As String
    Dim locCampoVisualiza As String
    Dim locCampoOrigem As String
    Dim locSelecao As String
    Dim locClone As String

    ''' <summary>
    ''' Makes a value fit inside a single-quoted SQL literal: concatenating with "" turns Nothing
    ''' into an empty string, and each ' becomes ''. For example, O'Neil becomes O''Neil.
    ''' </summary>
    Private Function SqlTexto(ByVal valor As Object) As String
        Return Replace("" & valor, "'", "''")
    End Function

    ''' <summary>
    ''' Upserts changed mappings into DePara, keyed by foreign table, foreign field and origin
    ''' value. When two temporary rows share those keys, the row read later in the ORDER BY leaves
    ''' its destination in DePara.
    ''' </summary>
    Private Sub AtualizaDePara()
        glbSQL = "SELECT * FROM " & locTabelaTemp
        ' Only rows whose destination was changed away from the origin and is not blank are saved,
        ' so identity mappings are never written.
        glbSQL = glbSQL & " Where vlCampoOrigem <> vlCampoDestino"
        glbSQL = glbSQL & " and vlCampoDestino <> ''"
        glbSQL = glbSQL & " ORDER BY nmTabela, nmCampo, vlCampoOrigem"
        ' If the temporary table cannot be read, nothing is saved.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then
            Exit Sub
        End If
        Do While Not snpWork.EOF
            glbSQL = "Select * from DePara"
            glbSQL = glbSQL & " Where nmTabela = '" & SqlTexto(snpWork("nmTabelaEstrangeira").Value) & "'"
            glbSQL = glbSQL & " and nmCampo = '" & SqlTexto(snpWork("nmCampoEstrangeira").Value) & "'"
            glbSQL = glbSQL & " and vlCampoOrigem = '" & SqlTexto(snpWork("vlCampoOrigem").Value) & "'"
            ' This is an existence check, and its result is read through glbSnapShot.
            Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)
            If Not glbSnapShot.EOF Then
                glbSQL = "UPDATE DePara "
                glbSQL = glbSQL & " set vlCampoDestino = '" & SqlTexto(snpWork("vlCampoDestino").Value) & "'"
                ' dsWhere receives the temporary row's sql column, which holds the where clause as
                ' rewritten by CarregaDePara.
                glbSQL = glbSQL & " , dsWhere = '" & SqlTexto(snpWork("SQL").Value) & "'"
                glbSQL = glbSQL & " Where nmTabela = '" & SqlTexto(snpWork("nmTabelaEstrangeira").Value) & "'"
                glbSQL = glbSQL & " and nmCampo = '" & SqlTexto(snpWork("nmCampoEstrangeira").Value) & "'"
                glbSQL = glbSQL & " and vlCampoOrigem = '" & SqlTexto(snpWork("vlCampoOrigem").Value) & "'"
            Else
                glbSQL = "INSERT INTO DePara "
                glbSQL = glbSQL & " (nmTabela,nmCampo,vlCampoOrigem,vlCampoDestino,dsWhere) VALUES ("
                glbSQL = glbSQL & "'" & SqlTexto(snpWork("nmTabelaEstrangeira").Value) & "'"
                glbSQL = glbSQL & ",'" & SqlTexto(snpWork("nmCampoEstrangeira").Value) & "'"
                glbSQL = glbSQL & ",'" & SqlTexto(snpWork("vlCampoOrigem").Value) & "'"
                glbSQL = glbSQL & ",'" & SqlTexto(snpWork("vlCampoDestino").Value) & "'"
                glbSQL = glbSQL & ",'" & SqlTexto(snpWork("SQL").Value) & "')"
            End If
            Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)
            glbSnapShot.Close()
            snpWork.MoveNext()
        Loop
        snpWork.Close()
    End Sub

    ''' <summary>
    ''' Applies edits from ArrayDePara to the temporary table and skips entries left equal to the
    ''' origin or blank. The nmTabela match must use the table#field form that CarregaDePara stores,
    ''' so campo5 has to carry that form.
    ''' </summary>
    Private Sub AtualizaTemporaria()
        For x = 1 To VB6ArrayMethods.UBound6(ArrayDePara, 1)
            If ArrayDePara(x).campo1 <> ArrayDePara(x).campo3 And Trim(ArrayDePara(x).campo3) <> "" Then
                glbSQL = "UPDATE " & locTabelaTemp
                glbSQL = glbSQL & " set vlCampoDestino = '" & SqlTexto(ArrayDePara(x).campo3) & "'"
                glbSQL = glbSQL & " , dsVisualizaDestino = '" & SqlTexto(ArrayDePara(x).campo4) & "'"
                glbSQL = glbSQL & " Where nmTabela = '" & SqlTexto(ArrayDePara(x).campo5) & "'"
                glbSQL = glbSQL & " and nmCampo = '" & SqlTexto(ArrayDePara(x).campo6) & "'"
                glbSQL = glbSQL & " and vlCampoOrigem = '" & SqlTexto(ArrayDePara(x).campo1) & "'"
                glbSQL = glbSQL & " and nmTabelaEstrangeira = '" & SqlTexto(ArrayDePara(x).campo7) & "'"
                ' Matching on sql as well keeps apart rows that share an origin value but have
                ' different where clauses.
                glbSQL = glbSQL & " and sql = '" & SqlTexto(ArrayDePara(x).campo10) & "'"
                Call supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Execute, glbPlataforma)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds the temporary table from the file. It skips to the header line, turns each record
    ''' line into one temporary row with a resolved destination, and lists each distinct "foreign
    ''' table (field)" pair in cboEstrangeira. When glbRelatorioCancelado is set, the load stops
    ''' before the current line is inserted.
    ''' </summary>
    Private Sub CarregaDePara()
        Dim tabelaAnterior As String = ""
        Dim nmTabela As String = ""
        Dim nmCampo As String = ""
        Dim nmVisualiza As String = ""
        Dim nmTabelaEstrangeira As String = ""
        Dim nmCampoEstrangeira As String = ""
        Dim dsWhere As String = ""
        Dim vlCampoOrigem As String = ""
        Dim dsVisualizaOrigem As String = ""
        Dim vlCampoDestino As String = ""
        Dim dsVisualizaDestino As String = ""
        locContador = 0
        pnlAviso.Caption = "Aguarde carregando relacionamento de/para"
        pnlAviso.Visible = True
        cmdCancelaProcesso.Visible = True
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        VB6Methods.DoEvents6()
        ' The temporary table is emptied first, so each load starts from nothing.
        glbSQL = "Delete from " & locTabelaTemp
        Call supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Execute, glbPlataforma)
        cboEstrangeira.Clear()
        locArquivo = VB6FileMethods.FreeFile6(0)
        VB6FileMethods.FileOpen6(locArquivo, txtNmArquivo.Text, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        Dim qtLinhas As Double = 0
        ' From locPosicaoDePara, lines are consumed up to and including the first one containing
        ' "Tabela Estrangeira", which is treated as the header.
        VB6FileMethods.FileSeek6(locArquivo, CLng(locPosicaoDePara))
        Do While Not VB6FileMethods.EOF6(locArquivo)
            locLinha = VB6FileMethods.FileLineInput6(locArquivo)
            locLinha = Decode(locLinha, 0)
            qtLinhas = qtLinhas + 1
            pnlAviso.Caption = "Aguarde carregando relacionamento de/para " & qtLinhas
            If InStr(locLinha, "Tabela Estrangeira") > 0 Then
                Exit Do
            End If
        Loop
        tabelaAnterior = ""
        Do While Not VB6FileMethods.EOF6(locArquivo)
            locLinha = VB6FileMethods.FileLineInput6(locArquivo)
            locLinha = Decode(locLinha, 0)
            ' Each record is split on the markers @1# to @8#, which must all appear in order. For
            ' example, A@1#cdX@2#5@3#B@4#cdY@5#dsY@6#Where cdY = 5@7#Old@8# gives nmTabela A,
            ' nmCampo cdX, vlCampoOrigem 5, nmTabelaEstrangeira B, nmCampoEstrangeira cdY,
            ' nmVisualiza dsY, dsWhere "Where cdY = 5" and dsVisualizaOrigem Old.
            nmTabela = Mid(locLinha, 1, InStr(locLinha, "@1#") - 1)
            nmCampo = Mid(locLinha, InStr(locLinha, "@1#") + 3, InStr(locLinha, "@2#") - (InStr(locLinha, "@1#") + 3))
            nmVisualiza = Mid(locLinha, InStr(locLinha, "@5#") + 3, InStr(locLinha, "@6#") - (InStr(locLinha, "@5#") + 3))
            vlCampoOrigem = Mid(locLinha, InStr(locLinha, "@2#") + 3, InStr(locLinha, "@3#") - (InStr(locLinha, "@2#") + 3))
            nmTabelaEstrangeira = Mid(locLinha, InStr(locLinha, "@3#") + 3, InStr(locLinha, "@4#") - (InStr(locLinha, "@3#") + 3))
            nmCampoEstrangeira = Mid(locLinha, InStr(locLinha, "@4#") + 3, InStr(locLinha, "@5#") - (InStr(locLinha, "@4#") + 3))
            dsWhere = Mid(locLinha, InStr(locLinha, "@6#") + 3, InStr(locLinha, "@7#") - (InStr(locLinha, "@6#") + 3))
            dsVisualizaOrigem = Mid(locLinha, InStr(locLinha, "@7#") + 3, InStr(locLinha, "@8#") - (InStr(locLinha, "@7#") + 3))
            ' tabelaAnterior skips the combo search for consecutive lines with the same pair, and
            ' a -1 from Procura_listindex keeps pairs that reappear later from being added twice.
            If tabelaAnterior <> nmTabelaEstrangeira & " (" & nmCampo & ")" Then
                tabelaAnterior = nmTabelaEstrangeira & " (" & nmCampo & ")"
                x = Procura_listindex(cboEstrangeira, nmTabelaEstrangeira & " (" & nmCampo & ")")
                If x = -1 Then
                    cboEstrangeira.AddItem(nmTabelaEstrangeira & " (" & nmCampo & ")", -1)
                End If
            End If
            ' dsWhere holds a complete Where clause appended after the table name. The row it
            ' selects supplies the default destination; with no row, the destination is a single
            ' space marked as inconsistent.
            glbSQL = "Select * from " & nmTabelaEstrangeira & " " & dsWhere
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then
                Exit Sub
            End If
            If Not snpWork.EOF Then
                vlCampoDestino = snpWork(nmCampoEstrangeira).Value
                dsVisualizaDestino = snpWork(nmVisualiza).Value
            Else
                vlCampoDestino = " "
                dsVisualizaDestino = "*** Inconsistente ***"
            End If
            ' For a compound clause, the first condition on the foreign key field is cut out and
            ' @Fim is appended. For example, "Where cdY = 5 and cdEmp = 1" with field cdY becomes
            ' "Where  cdEmp = 1@Fim".
            If InStr(dsWhere, " and") <> 0 Then
                glbSQL = Mid(dsWhere, 1, InStr(dsWhere, nmCampoEstrangeira) - 1)
                glbSQL = glbSQL & Mid(dsWhere, InStr(dsWhere, "and") + 3)
                dsWhere = glbSQL & "@Fim"
            End If
            ' A non-empty result from LeituraTabelaDePara replaces the default destination, and
            ' the description is then re-read from the foreign table by that key, which goes into
            ' the SQL unquoted.
            locRetorno = LeituraTabelaDePara(nmTabelaEstrangeira, nmCampoEstrangeira, vlCampoOrigem, dsWhere)
            If locRetorno <> "" Then
                vlCampoDestino = locRetorno
                glbSQL = "Select * from " & nmTabelaEstrangeira & " Where " & nmCampoEstrangeira & " = " & locRetorno
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                    If Not glbSnapShot.EOF Then
                        dsVisualizaDestino = glbSnapShot(nmVisualiza).Value
                    Else
                        dsVisualizaDestino = "*** Inconsistente ***"
                    End If
                End If
                glbSnapShot.Close()
            End If
            ' nmTabela is stored as table#field, the form AtualizaTemporaria must match. tipo is
            ' inserted unquoted from TipoDoCampo, and both descriptions are inserted as
            ' double-quoted literals through supDuplicaAspas.
            glbSQL = "Insert into " & locTabelaTemp
            glbSQL = glbSQL & " (nmTabela, nmCampo, nmTabelaEstrangeira, nmCampoEstrangeira, nmVisualiza, sql, tipo, vlCampoOrigem, vlcampoDestino, dsVisualizaOrigem, dsVisualizaDestino) Values ("
            glbSQL = glbSQL & "'" & SqlTexto(nmTabela) & "#" & SqlTexto(nmCampo) & "',"
            glbSQL = glbSQL & "'" & SqlTexto(nmCampo) & "',"
            glbSQL = glbSQL & "'" & SqlTexto(nmTabelaEstrangeira) & "',"
            glbSQL = glbSQL & "'" & SqlTexto(nmCampoEstrangeira) & "',"
            glbSQL = glbSQL & "'" & SqlTexto(nmVisualiza) & "',"
            glbSQL = glbSQL & "'" & SqlTexto(dsWhere) & "',"
            glbSQL = glbSQL & TipoDoCampo(nmTabela, nmCampo) & ","
            glbSQL = glbSQL & "'" & SqlTexto(vlCampoOrigem) & "',"
            glbSQL = glbSQL & "'" & SqlTexto(vlCampoDestino) & "',"
            glbSQL = glbSQL & """" & supDuplicaAspas(dsVisualizaOrigem) & ""","
            glbSQL = glbSQL & """" & supDuplicaAspas(dsVisualizaDestino) & """"
            glbSQL = glbSQL & ")"
            locContador = locContador + 1
            pnlAviso.Caption = nmTabelaEstrangeira & " - " & locContador
            ' DoEvents lets the cancel button run; the flag is checked before the insert, so the
            ' line being processed when cancel is pressed is not stored.
            VB6Methods.DoEvents6()
            If glbRelatorioCancelado Then
                Exit Do
            End If
            Call supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Execute, glbPlataforma)
            snpWork.Close()
        Loop
        ' Whether the loop ends normally or by cancel, the file is closed and the wait panel,
        ' cancel button and cursor are restored.
        VB6FileMethods.FileClose6(locArquivo)
        pnlAviso.Visible = False
        cmdCancelaProcesso.Visible = False
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub
End Class
