' Saves one travel daily-allowance row in SC_DocumentoDiarias from the values on the form. A
' lookup on the row's seven-part key decides whether an INSERT or an UPDATE statement is built in
' glbSQL, and that statement is then run. Alongside the write, the method sets form-level state:
' locUpdate, glbServico, locValorAnterior and locValorComprovado. If either query fails, the mouse
' pointer is reset and sugRollback is called before returning.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports System.Data.SqlClient
Imports System.Windows.Forms.MaskedTextBox
Imports VB = Microsoft.VisualBasic
Imports System.Math
Partial Public Class frmDocumentosEmpenhoFENRETEC
    Inherits SUControls.SUForm

#Region "Declaração de Variáveis"
    '------------------------------------------------------------------------------------------------
    'Declaração de Recordsets
    '------------------------------------------------------------------------------------------------
    '------------------------------------------------------------------------------------------------
    'Declaração de Variaveis
    '------------------------------------------------------------------------------------------------
#End Region

#Region "Gravação Diarias"
    ''' <summary>
    ''' Keys taken from the form are year (lblAno), month, empenho number, subempenho sequence,
    ''' matricula and management unit, with idEmpenho fixed at 1. The same key is used in the lookup
    ''' and in the UPDATE's WHERE clause.
    ''' </summary>
    Private Sub GravaDiaria()

        ' Because this filter is identical to the UPDATE's WHERE clause, finding a row here means
        ' the later UPDATE targets that same row. Single quotes in text keys are doubled so they
        ' stay inside the literal.
        glbSQL = "SELECT * FROM SC_DocumentoDiarias"
        glbSQL = glbSQL & " WHERE dtAnoEmpenho = " & lblAno.Caption
        glbSQL = glbSQL & " AND dtMesMovimento = " & Val(mskMes.Text)
        glbSQL = glbSQL & " AND nrEmpenho = '" & Replace(mskEmpenho.Text, "'", "''") & "'"
        glbSQL = glbSQL & " AND idEmpenho = 1 AND nrSequenciaSubempenho = " & Val(mskSubEmpenho.Text)
        glbSQL = glbSQL & " AND nrMatricula = '" & Replace(txtMatriculaDiaria.Text, "'", "''") & "'"
        glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
        ' The lookup is opened as a dynaset in snpDocumentos so that EOF and the stored vlTotal
        ' can be read below.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, SULibrary.TipoRecordset.txDynaset, glbPlataforma, snpDocumentos) Then
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            sugRollback()
            Exit Sub
        End If

        ' With no row for this key the INSERT path is taken. locUpdate is 2 for an inclusion and 1
        ' for an alteration, and glbServico gets the matching description with the trimmed
        ' matricula.
        If snpDocumentos.EOF Then
            locUpdate = 2
            glbSQL = "INSERT INTO SC_DocumentoDiarias ("
            glbSQL = glbSQL & "dtMesMovimento, "
            glbSQL = glbSQL & "dtAnoEmpenho, "
            glbSQL = glbSQL & "nrEmpenho, "
            glbSQL = glbSQL & "nrSequenciaSubempenho, "
            glbSQL = glbSQL & "idEmpenho, "
            glbSQL = glbSQL & "NrMatricula, "
            glbSQL = glbSQL & "cdUnidadeGestora, "
            glbSQL = glbSQL & "cdFornecedor, "
            glbSQL = glbSQL & "vlTotal, "
            glbSQL = glbSQL & "dsObjetivo, "
            glbSQL = glbSQL & "dtPagamento, "
            glbSQL = glbSQL & "dtSaida, "
            glbSQL = glbSQL & "dtRetorno, "
            glbSQL = glbSQL & "hsSaida, "
            glbSQL = glbSQL & "hsRetorno, "
            glbSQL = glbSQL & "nmFuncionario, "
            glbSQL = glbSQL & "dsDestinoViagem, "
            glbSQL = glbSQL & "nrDiarias) "
            ' Values follow the order of the column list above. Text goes through supDuplicaAspas
            ' and is wrapped in double quotes (Chr(34)), and dates are written as #MM/DD/YYYY#
            ' literals.
            glbSQL = glbSQL & "VALUES ("
            glbSQL = glbSQL & Val(mskMes.Text)
            glbSQL = glbSQL & ", " & lblAno.Caption
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(mskEmpenho.Text) & Chr(34)
            glbSQL = glbSQL & ", " & Val(mskSubEmpenho.Text)
            ' This constant 1 keeps inserted rows matching the idEmpenho = 1 filter, so a second
            ' save for the same key finds the row and updates it.
            glbSQL = glbSQL & ", " & 1
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(txtMatriculaDiaria.Text) & Chr(34)
            glbSQL = glbSQL & ", " & Val(mskcdUG.Text)
            glbSQL = glbSQL & ", " & Val(mskCredorDiaria.Text)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(txtValorDiaria.Text)
            ' An empty description is stored as a single space rather than an empty string. The
            ' UPDATE below does the same.
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(If(txtDescricaoDiaria.Text = "", " ", txtDescricaoDiaria.Text)) & Chr(34)
            glbSQL = glbSQL & ", " & "#" & VBLibrary.VB6Methods.Format6(mskDtComprovacaoDiaria.Text, "MM/DD/YYYY", 0, 0) & "#"
            glbSQL = glbSQL & ", " & "#" & VBLibrary.VB6Methods.Format6(mskDtSaidaDiaria.Text, "MM/DD/YYYY", 0, 0) & "#"
            glbSQL = glbSQL & ", " & "#" & VBLibrary.VB6Methods.Format6(mskDtChegadaDiaria.Text, "MM/DD/YYYY", 0, 0) & "#"
            ' Times are stored as HHMM integers. For example "08:30" becomes "08" & "30" = "0830",
            ' and Val gives 830. This relies on the hour sitting in characters 1-2 and the minutes
            ' in 4-5.
            glbSQL = glbSQL & ", " & Val(Mid(txtHrSaidaDiaria.Text, 1, 2) & Mid(txtHrSaidaDiaria.Text, 4, 2))
            glbSQL = glbSQL & ", " & Val(Mid(txtHrChegadaDiaria.Text, 1, 2) & Mid(txtHrChegadaDiaria.Text, 4, 2))
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(txtRazaoDiaria.Text) & Chr(34)
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(txtDestinoDiaria.Text) & Chr(34)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(mskQuantidadeDiaria.Text)
            glbSQL = glbSQL & ")"
            glbServico = "Inclusão: Diaria " & Trim(txtMatriculaDiaria.Text)
        Else
            locUpdate = 1
            glbSQL = "UPDATE SC_DocumentoDiarias SET "
            ' Key columns are left out of SET, so an alteration only changes the data fields of
            ' the row found by the lookup.
            glbSQL = glbSQL & "cdFornecedor = " & Val(mskCredorDiaria.Text)
            glbSQL = glbSQL & ", vlTotal = " & supConverteNumeroFormatoAmericano(txtValorDiaria.Text)
            glbSQL = glbSQL & ", dsObjetivo = " & Chr(34) & supDuplicaAspas(If(txtDescricaoDiaria.Text = "", " ", txtDescricaoDiaria.Text)) & Chr(34)
            glbSQL = glbSQL & ", dtPagamento = " & "#" & VBLibrary.VB6Methods.Format6(mskDtComprovacaoDiaria.Text, "MM/DD/YYYY", 0, 0) & "#"
            glbSQL = glbSQL & ", dtSaida = " & "#" & VBLibrary.VB6Methods.Format6(mskDtSaidaDiaria.Text, "MM/DD/YYYY", 0, 0) & "#"
            glbSQL = glbSQL & ", dtRetorno = " & "#" & VBLibrary.VB6Methods.Format6(mskDtChegadaDiaria.Text, "MM/DD/YYYY", 0, 0) & "#"
            glbSQL = glbSQL & ", hsSaida = " & Val(Mid(txtHrSaidaDiaria.Text, 1, 2) & Mid(txtHrSaidaDiaria.Text, 4, 2))
            glbSQL = glbSQL & ", hsRetorno = " & Val(Mid(txtHrChegadaDiaria.Text, 1, 2) & Mid(txtHrChegadaDiaria.Text, 4, 2))
            glbSQL = glbSQL & ", nmFuncionario = " & Chr(34) & supDuplicaAspas(txtRazaoDiaria.Text) & Chr(34)
            glbSQL = glbSQL & ", dsDestinoViagem = " & Chr(34) & supDuplicaAspas(txtDestinoDiaria.Text) & Chr(34)
            glbSQL = glbSQL & ", nrDiarias = " & supConverteNumeroFormatoAmericano(mskQuantidadeDiaria.Text)

            glbSQL = glbSQL & " Where dtAnoEmpenho = " & lblAno.Caption
            glbSQL = glbSQL & " And dtMesMovimento = " & Val(mskMes.Text)
            glbSQL = glbSQL & " And nrEmpenho = '" & Replace(mskEmpenho.Text, "'", "''") & "'"
            glbSQL = glbSQL & " And idEmpenho = 1 AND nrSequenciaSubempenho = " & Val(mskSubEmpenho.Text)
            glbSQL = glbSQL & " And nrMatricula = '" & Replace(txtMatriculaDiaria.Text, "'", "''") & "'"
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
            ' The stored total is read from the lookup row before the UPDATE runs, so
            ' locValorAnterior holds the value being replaced.
            locValorAnterior = snpDocumentos("vlTotal").Value
            glbServico = "Alteração: Diaria " & Trim(txtMatriculaDiaria.Text)
        End If

        ' An empty value box counts as 0 comprovado, in both the insert and update paths.
        locValorComprovado = If(txtValorDiaria.Text = "", 0, txtValorDiaria.Text)
        ' Runs the built INSERT or UPDATE. No recordset is requested because txInsertUpdateDelete
        ' only executes the statement.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, SULibrary.TipoRecordset.txInsertUpdateDelete, glbPlataforma) Then
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            sugRollback()
            Exit Sub
        End If
        ' The lookup recordset stays open until after the write, since the update path reads
        ' vlTotal from it first.
        snpDocumentos.Close()

    End Sub
#End Region

End Class
