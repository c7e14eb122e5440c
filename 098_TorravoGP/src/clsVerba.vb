' Attaches a formula built from up to three other verbas to a given verba, checks whether that
' breaks the calculation order, and can save the link to the company database; it can also detach
' such a formula again. PlanoSaudeVinculaVerba drives the work. It loads every Verba row and its
' formula text into arrayVerbaSequencia, with arrayVerbaApontador mapping verba code to array
' index. It then adds or updates the target verba and appends '+ VMnnnn00' tokens between the
' formula's leading '&' and trailing '#'. Dependent verbas are walked through the locVerbaPendente
' worklist, the findings are written as a table to the critique text file, and errors are stored
' in locErro/locdsErro for the Erro property.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary

Friend Class clsVerba

    ''' <summary>
    ''' Database handles are copied from module globals when the object is created; every query in
    ''' this class goes through the Empresa pair, and BancoDadosGP can replace its ODBC half.
    ''' </summary>
    Private locDatabase As DAODatabase = modSULIB.glbDatabase
    Private locDatabaseEmpresa As DAODatabase = modComum.glbDataBaseEmpresa
    Private locDataBaseWork As DAODatabase = modComum.glbDatabaseWork


    'Tratamento dos bancos tipo ODBC
    Private locDatabaseODBC As DAODatabase = modSUSQL.glbDataBaseODBC
    Private locDatabaseEmpresaODBC As DAODatabase = modComum.glbDatabaseEmpresaODBC
    Private locDataBaseWorkODBC As DAODatabase = modComum.glbDataBaseWorkODBC

    'Variaveis para verificar looping
    Dim locPosicao As Short

    'Variaveis para gravar o arquivo em texto
    Private locNomeArquivoCritica As String = App6.Path & "\VerbaFormula.txt"
    ''' <summary>
    ''' File number from FreeFile6 for the critique file; PlanoSaudeVinculaVerba opens it and closes
    ''' it again, on success or on error.
    ''' </summary>
    Private locNroArquivo As Short


    ''' <summary>
    ''' Last error number and description; the public methods fill these instead of raising, and
    ''' Erro reads them back.
    ''' </summary>
    Private locErro As Double = 0
    Private locdsErro As String = ""
    ''' <summary>
    ''' Set by PlanoSaudeVinculaVerba to record whether dependent verbas were found for the verba
    ''' being linked.
    ''' </summary>
    Private locExisteDependencia As Boolean = False

    Private locSequencia As Short

    ''' <summary>
    ''' -1 when zzzCarregaVerbaInclui appended a new verba to the array, 0 when the verba was
    ''' already loaded.
    ''' </summary>
    Private locInclusao As Short
    ''' <summary>
    ''' Set to -1 whenever a sequence shift moves entries in arrayVerbaSequencia.
    ''' </summary>
    Private locAtualizar As Short

    ''' <summary>
    ''' One in-memory row per verba: its code, its calculation order (SqCalculo), its linked formula
    ''' code and the composition text; inMovimentou -1 marks entries whose order was shifted, and
    ''' the verba being linked.
    ''' </summary>
    Friend Structure typVerbaSequencia
        Dim cdVerba As Short
        Dim SqCalculo As Short
        Dim cdFormula As Short
        Dim dsFormula As String
        Dim nrEtapaBaseCalculo As Short
        Dim nrEtapaComplemento As Short
        Dim nrEtapaBaseCalculoR As Short
        Dim nrEtapaComplementoR As Short
        Dim tpMedia As Short
        Dim tpReferenciaVerba As String
        Dim inMovimentou As Short
    End Structure
    ''' <summary>
    ''' Filled from index 1 in descending SqCalculo order; index 0 is left empty.
    ''' </summary>
    Private arrayVerbaSequencia() As typVerbaSequencia
    ''' <summary>
    ''' Indexed by verba code; Apontador holds that verba's index in arrayVerbaSequencia, so lookups
    ''' read arrayVerbaSequencia(arrayVerbaApontador(code).Apontador).
    ''' </summary>
    Friend Structure typVerbaApontador
        Dim Apontador As Short
        Dim ApontadorVerbaSequencia As Short
    End Structure
    ''' <summary>
    ''' Sized to the largest cdVerba in the table and grown by zzzCarregaVerbaInclui when a higher
    ''' code is added.
    ''' </summary>
    Private arrayVerbaApontador() As typVerbaApontador

    'Essa verba é usada para verificar os loops e deve ser no
    'modulo de classe para ela ser re-iniciada para cada objeto
    Friend Structure typVerbaPendente_Private
        Implements ICloneable
        ''' <summary>
        ''' Pending entry: a verba calculated before cdverbaOrigem whose formula references it;
        ''' inAlterouSequencia is 'N' until processed, then 'S', or the error marker when a loop is
        ''' found.
        ''' </summary>
        Dim cdVerba As Short
        Dim cdFormula As Short
        Dim SqCalculo As Short
        Dim inAlterouSequencia As VB6FixedString
        Dim cdverbaOrigem As Short

        ''' <summary>
        ''' The dummy argument only selects this constructor so the one-character flag string gets
        ''' created; a structure made without it leaves inAlterouSequencia uninitialized.
        ''' </summary>
        Public Sub New(ByVal dummyArg As Boolean)
            InitializeUDT()
        End Sub

        Public Sub InitializeUDT()
            inAlterouSequencia = New VB6FixedString(1)
        End Sub

        ''' <summary>
        ''' The structure copy carries every field, then inAlterouSequencia is replaced by its own
        ''' Clone so the copy holds a separate flag object.
        ''' </summary>
        Public Function Clone() As typVerbaPendente_Private
            Dim wkCopia As typVerbaPendente_Private = Me
            wkCopia.inAlterouSequencia = inAlterouSequencia.Clone()
            Return wkCopia
        End Function

        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
            Return Clone()
        End Function
    End Structure
    ''' <summary>
    ''' Worklist for the dependency check: index 0 is a sentinel already marked 'S', real entries
    ''' start at 1, and new entries are inserted right after the entry that caused them.
    ''' </summary>
    Private locVerbaPendente() As typVerbaPendente_Private


    ''' <summary>
    ''' Slots 0 to 2 hold the three formula verbas; the loops over this array stop at UBound minus
    ''' one, so slot 3 is never read.
    ''' </summary>
    Private arrayVerbasInclusao(3) As Integer


    ''' <summary>
    ''' Path of the critique file; PlanoSaudeVinculaVerba deletes and recreates it on each call, so
    ''' set it before calling.
    ''' </summary>
    Public Property ArquivoCritica() As String
        Get
            ArquivoCritica = locNomeArquivoCritica
        End Get
        Set(ByVal Value As String)
            locNomeArquivoCritica = Value
        End Set
    End Property

    ''' <summary>
    ''' Makes sure parVerba has an entry and a formula code in the array, points arrayVerbaApontador
    ''' at it and clears the in-memory formula code of parVerbaFormulaAnt. An existing entry keeps
    ''' its formula; one without a formula gets a code from zzzFormulaVaga and that code's stored
    ''' composition. A verba not yet loaded is appended at the end with the empty formula '&amp; #'.
    ''' </summary>
    Private Sub zzzCarregaVerbaInclui(ByVal parVerba As Object, ByVal parVerbaFormulaAnt As Object)
        Dim wkLoc As Boolean
        Dim wkCdFormula As Short

        On Error GoTo Erro_zzzCarregaVerbaInclui

        wkLoc = False
        Dim i As Short
        ' The scan does not stop on a match, so parVerbaFormulaAnt is cleared wherever it sits,
        ' and if a code appears twice the last index wins.
        For i = 1 To UBound6(arrayVerbaSequencia, 1)
            If arrayVerbaSequencia(i).cdVerba = parVerba Then
                locPosicao = i
                wkLoc = True
            End If
            If arrayVerbaSequencia(i).cdVerba = parVerbaFormulaAnt Then
                arrayVerbaSequencia(i).cdFormula = 0
            End If
        Next
        If wkLoc Then
            wkCdFormula = arrayVerbaSequencia(locPosicao).cdFormula
        End If
        ' wkCdFormula stays 0 when the verba was not found, so every new verba gets its code from
        ' zzzFormulaVaga.
        If wkCdFormula = 0 Then
            wkCdFormula = zzzFormulaVaga(parVerba)
        End If

        If wkLoc Then
            ' Only a verba with no formula takes the new code; its etapa fields are reset to 0,
            ' while zzzCarregaVerba uses -1 for a missing formula.
            If arrayVerbaSequencia(locPosicao).cdFormula = 0 Then
                arrayVerbaSequencia(locPosicao).cdFormula = wkCdFormula
                arrayVerbaSequencia(locPosicao).dsFormula = zzzFormulaComposicao(wkCdFormula)
                arrayVerbaSequencia(locPosicao).nrEtapaBaseCalculo = 0
                arrayVerbaSequencia(locPosicao).nrEtapaComplemento = 0
                arrayVerbaSequencia(locPosicao).tpMedia = 0
            End If
            locInclusao = 0

        Else
            'Inclusao da Verba
            ReDim Preserve arrayVerbaSequencia(UBound6(arrayVerbaSequencia, 1) + 1)
            i = UBound6(arrayVerbaSequencia, 1)
            arrayVerbaSequencia(i).cdVerba = parVerba
            arrayVerbaSequencia(i).SqCalculo = i
            arrayVerbaSequencia(i).cdFormula = wkCdFormula
            arrayVerbaSequencia(i).dsFormula = "& #"
            arrayVerbaSequencia(i).nrEtapaBaseCalculo = 0
            arrayVerbaSequencia(i).nrEtapaComplemento = 0
            arrayVerbaSequencia(i).tpMedia = 0
            arrayVerbaSequencia(i).inMovimentou = 0
            locPosicao = i
            locInclusao = -1
        End If

        ' The pointer array is only as large as the highest code in Verba, so a new higher code
        ' needs it grown before the assignment below.
        If UBound6(arrayVerbaApontador, 1) < parVerba Then
            ReDim Preserve arrayVerbaApontador(parVerba)
        End If

        arrayVerbaApontador(parVerba).Apontador = locPosicao

        Exit Sub

' Re-raises with this routine as the source, so PlanoSaudeVinculaVerba's handler stores the number
' and the description.
Erro_zzzCarregaVerbaInclui:
        Err.Raise(Err.Number, "zzzCarregaVerbaInclui", Err.Description)

    End Sub

    ''' <summary>
    ''' Inserts a '+ VMnnnn00' token just before the '#' end marker of parVerba's in-memory formula,
    ''' once for each positive verba in pararrayVerbasInclusao. The verba must already have a
    ''' formula code, so zzzCarregaVerbaInclui has to run first.
    ''' </summary>
    Private Sub zzzCarregaVerbaIncluiVerbasFormula(ByVal parVerba As Object, ByVal pararrayVerbasInclusao As Object)
        Dim i As Short

        On Error GoTo Erro_zzzCarregaVerbaIncluiVerbasFormula

        If arrayVerbaSequencia(arrayVerbaApontador(parVerba).Apontador).cdFormula = 0 Then
            Err.Raise(vbObjectError, "zzzCarregaVerbaIncluiVerbasFormula", "Verba deve estar vinculada em uma fórmula")
        End If
        ' Stops at UBound minus one, so only slots 0 to 2 of arrayVerbasInclusao are read; a zero
        ' marks an unused slot.
        For i = 0 To UBound6(pararrayVerbasInclusao, 1) - 1
            If pararrayVerbasInclusao(i) > 0 Then
                'Se já estiver incluida na fórmula não fará nada.
                If InStr(arrayVerbaSequencia(arrayVerbaApontador(parVerba).Apontador).dsFormula, Format6(pararrayVerbasInclusao(i), "0000", 0, 0) & "00") = 0 Then
                    ' Worked example: from '& #', the text before '#' is '& ', then '+ VM001200'
                    ' is added, then the tail from ' #', giving '& + VM001200 #'.
                    arrayVerbaSequencia(arrayVerbaApontador(parVerba).Apontador).dsFormula = Mid$(arrayVerbaSequencia(arrayVerbaApontador(parVerba).Apontador).dsFormula, 1, InStr(arrayVerbaSequencia(arrayVerbaApontador(parVerba).Apontador).dsFormula, "#") - 1) & "+ VM" & Format6(pararrayVerbasInclusao(i), "0000", 0, 0) & "00" & Mid$(arrayVerbaSequencia(arrayVerbaApontador(parVerba).Apontador).dsFormula, InStr(arrayVerbaSequencia(arrayVerbaApontador(parVerba).Apontador).dsFormula, " #"))
                End If
            End If
        Next

        Exit Sub

Erro_zzzCarregaVerbaIncluiVerbasFormula:
        Err.Raise(Err.Number, Err.Source, Err.Description)

    End Sub

    'Function utilizada para realizar o desvinculo da fórmula da verba plano de saúde.
    'Caso a fórmula não esteja sendo utilizada por outros iremos excluí-la.
    Public Function PlanoSaudeDesvinculaFormula(ByVal parVerba As Integer) As Object

        Dim wkFormula As Integer
        Dim recFormula As DAORecordset

        On Error GoTo Erro_PlanoSaudeDesvinculaFormula

        PlanoSaudeDesvinculaFormula = False

        If Not supCreateRecordset("SELECT cdFormula from Verba where cdVerba = " & parVerba, 128, locDatabaseEmpresa, locDatabaseEmpresaODBC, TipoRecordset.trODBCSNAPSHOT, glbPlataforma, recFormula) Then
            Err.Raise(vbObjectError, "PlanoSaudeDesvinculaFormula", "Erro de leitura da fórmula.")
        End If

        If recFormula.EOF Then
            wkFormula = 0
        Else
            wkFormula = recFormula("cdFormula").Value
        End If

        ' Nothing to unlink: a zero or missing formula code returns True without changing the
        ' database.
        If wkFormula = 0 Then
            PlanoSaudeDesvinculaFormula = True
            Exit Function
        End If
        recFormula.Close()

        ' The link is cleared first, so the next query, which looks for other verbas using the
        ' same formula, no longer sees this one.
        If Not supCreateRecordset("UPDATE Verba SET cdFormula = 0 WHERE cdVerba = " & parVerba, 128, locDatabaseEmpresa, locDatabaseEmpresaODBC, TipoRecordset.trODBCEXECUTE, glbPlataforma) Then
            Err.Raise(vbObjectError, "PlanoSaudeDesvinculaFormula", "Erro de gravação da fórmula na verba.")
        End If

        If Not supCreateRecordset("Select cdFormula From verba where cdFormula = " & wkFormula & " And cdVerba <> " & parVerba, 128, locDatabaseEmpresa, locDatabaseEmpresaODBC, TipoRecordset.trODBCSNAPSHOT, glbPlataforma, recFormula) Then
            Err.Raise(vbObjectError, "PlanoSaudeDesvinculaFormula", "Erro de leitura da fórmula.")
        End If
        ' Formula and BaseFormula rows are removed only when no other verba still points at the
        ' same code.
        If recFormula.EOF Then
            If Not supCreateRecordset("DELETE * from Formula WHERE cdFormula = " & wkFormula, 128, locDatabaseEmpresa, locDatabaseEmpresaODBC, TipoRecordset.trODBCEXECUTE, glbPlataforma) Then
                Err.Raise(vbObjectError, "PlanoSaudeDesvinculaFormula", "Erro de exclusão da fórmula.")
            End If
            If Not supCreateRecordset("DELETE * from BaseFormula WHERE cdFormula = " & wkFormula, 128, locDatabaseEmpresa, locDatabaseEmpresaODBC, TipoRecordset.trODBCEXECUTE, glbPlataforma) Then
                Err.Raise(vbObjectError, "PlanoSaudeDesvinculaFormula", "Erro de exclusão da Base de Fórmula.")
            End If
        End If
        recFormula.Close()

        PlanoSaudeDesvinculaFormula = True

        Exit Function

Erro_PlanoSaudeDesvinculaFormula:
        locErro = Err.Number
        locdsErro = Err.Description
        PlanoSaudeDesvinculaFormula = False
    End Function

    ''' <summary>
    ''' parOpt 1 gives the number, 2 gives the description, and any other value gives both as
    ''' 'number - description', e.g. '4008 - A verba que recebe...'.
    ''' </summary>
    Public ReadOnly Property Erro(Optional ByVal parOpt As Short = 0) As String
        Get
            Select Case parOpt
                Case 1
                    Erro = locErro
                Case 2
                    Erro = locdsErro
                Case Else
                    Erro = locErro & " - " & locdsErro
            End Select
        End Get

    End Property

    ''' <summary>
    ''' Picks a formula code for a verba. It keeps the verba's current code if no other verba shares
    ''' it; otherwise it takes the first free code from 9000 upward. The search walks the Formula
    ''' codes above 8999 in order and stops at the first gap: existing 9000, 9001 and 9003 give
    ''' 9002, and no codes at all give 9000.
    ''' </summary>
    Private Function zzzFormulaVaga(ByVal PVerba As Object) As Short

        Dim wkCdFormula As Short
        Dim rec1 As DAORecordset

        On Error GoTo Erro_zzzFormulaVaga

        wkCdFormula = 0

        If Not supCreateRecordset("SELECT cdFormula FROM Verba WHERE cdFormula <> 0 AND cdVerba = " & PVerba, 128, locDatabaseEmpresa, locDatabaseEmpresaODBC, TipoRecordset.trODBCSNAPSHOT, glbPlataforma, rec1) Then
            Err.Raise(vbObjectError)
        End If

        If Not rec1.EOF Then
            wkCdFormula = rec1("cdFormula").Value
            rec1.Close()
            If Not supCreateRecordset("SELECT cdFormula FROM Verba WHERE cdFormula = " & wkCdFormula & " AND cdVerba <> " & PVerba, 128, locDatabaseEmpresa, locDatabaseEmpresaODBC, TipoRecordset.trODBCSNAPSHOT, glbPlataforma, rec1) Then
                Err.Raise(vbObjectError)
            End If
            ' Empty branch: the current code is not shared, so it is kept, and the label below
            ' closes the recordset.
            If rec1.EOF Then
            Else
                rec1.Close()
                wkCdFormula = 9000
                If Not supCreateRecordset("SELECT cdFormula from Formula where cdFormula > 8999 order by cdFormula", 128, locDatabaseEmpresa, locDatabaseEmpresaODBC, TipoRecordset.trODBCSNAPSHOT, glbPlataforma, rec1) Then
                    Err.Raise(vbObjectError)
                End If
                While Not rec1.EOF
                    If wkCdFormula = rec1("cdFormula").Value Then
                        wkCdFormula = wkCdFormula + 1
                        rec1.MoveNext()
                    Else
                        GoTo nextStep
                    End If
                End While
            End If
        Else
            ' The verba has no formula, or no row at all, so a new code is searched for the same
            ' way.
            rec1.Close()
            wkCdFormula = 9000
            If Not supCreateRecordset("SELECT cdFormula from Formula where cdFormula > 8999 order by cdFormula", 128, locDatabaseEmpresa, locDatabaseEmpresaODBC, TipoRecordset.trODBCSNAPSHOT, glbPlataforma, rec1) Then
                Err.Raise(vbObjectError)
            End If
            While Not rec1.EOF
                If wkCdFormula = rec1("cdFormula").Value Then
                    wkCdFormula = wkCdFormula + 1
                    rec1.MoveNext()
                Else
                    GoTo nextStep
                End If
            End While
        End If
' Both the gap found through GoTo and the end of the ordered list land here; if the codes from
' 9000 have no gap, the result is one past the last of them.
nextStep:
        rec1.Close()
        zzzFormulaVaga = wkCdFormula

        Exit Function

Erro_zzzFormulaVaga:
        Err.Raise(Err.Number, "zzzFormulaVaga", Err.Description)

    End Function

    ''' <summary>
    ''' Rebuilds both arrays from the database: the pointer array is sized to the largest cdVerba,
    ''' and arrayVerbaSequencia gets one entry per Verba row joined with its Formula, in descending
    ''' sqCalculo order.
    ''' </summary>
    Private Sub zzzCarregaVerba()
        Dim rec1 As DAORecordset
        Dim i As Short

        On Error GoTo Erro_zzzCarregaVerba

        If Not supCreateRecordset("Select max(cdVerba) as MaiorVerba from Verba", 128, locDatabaseEmpresa, locDatabaseEmpresaODBC, TipoRecordset.trODBCSNAPSHOT, glbPlataforma, rec1) Then
            Err.Raise(vbObjectError)
        End If

        ' MaiorVerba is the highest code, so ReDim gives indexes 0 up to that code, one slot per
        ' possible code.
        If Not rec1.EOF Then
            ReDim arrayVerbaApontador(rec1("MaiorVerba").Value)
        End If

        rec1.Close()

        If Not supCreateRecordset("SELECT verba.cdVerba,verba.sqCalculo,formula.* FROM Verba LEFT JOIN Formula ON Verba.CdFormula = Formula.CdFormula order by verba.sqcalculo DESC", 128, locDatabaseEmpresa, locDatabaseEmpresaODBC, TipoRecordset.trODBCSNAPSHOT, glbPlataforma, rec1) Then
            Err.Raise(vbObjectError)
        End If
        ' MoveLast before reading RecordCount makes DAO count every row of the snapshot; MoveFirst
        ' then returns to the start for the fill loop.
        rec1.MoveLast(0)
        rec1.MoveFirst()
        ' ReDim to RecordCount with i starting at 1 fills indexes 1 to RecordCount and leaves
        ' index 0 empty.
        ReDim arrayVerbaSequencia(rec1.RecordCount)
        i = 0
        While Not rec1.EOF
            i = i + 1
            arrayVerbaSequencia(i).cdVerba = rec1("cdVerba").Value
            arrayVerbaSequencia(i).SqCalculo = rec1("SqCalculo").Value

            ' Verbas without a formula come back from the LEFT JOIN as nulls and become code 0,
            ' composition '& #' (the empty text other routines test for) and etapas -1.
            arrayVerbaSequencia(i).cdFormula = If(IsNull(rec1("cdFormula").Value), 0, rec1("cdFormula").Value)

            arrayVerbaSequencia(i).dsFormula = If(IsNull(rec1("dsComposicaoFormula").Value), "& #", rec1("dsComposicaoFormula").Value)
            arrayVerbaSequencia(i).nrEtapaBaseCalculo = If(IsNull(rec1("nrEtapaBaseCalculo").Value), -1, rec1("nrEtapaBaseCalculo").Value)
            arrayVerbaSequencia(i).nrEtapaComplemento = If(IsNull(rec1("nrEtapaComplemento").Value), -1, rec1("nrEtapaComplemento").Value)
            arrayVerbaSequencia(i).inMovimentou = 0
            arrayVerbaApontador(rec1("cdVerba").Value).Apontador = i

            rec1.MoveNext()
        End While

        rec1.Close()

        Exit Sub

Erro_zzzCarregaVerba:
        Err.Raise(Err.Number, "zzzCarregaVerba", Err.Description)

    End Sub

    ''' <summary>
    ''' Returns the stored composition text of a formula code, or '&amp; #' when Formula has no such
    ''' row.
    ''' </summary>
    Private Function zzzFormulaComposicao(ByVal parFormula As Object) As String
        Dim rec1 As DAORecordset

        On Error GoTo Erro_zzzFormulaVaga

        zzzFormulaComposicao = "& #"

        If Not supCreateRecordset("Select * from Formula where cdFormula = " & parFormula, 128, locDatabaseEmpresa, locDatabaseEmpresaODBC, TipoRecordset.trODBCSNAPSHOT, glbPlataforma, rec1) Then
            Err.Raise(vbObjectError)
        End If

        If Not rec1.EOF Then
            zzzFormulaComposicao = rec1("dsComposicaoFormula").Value
        End If
        rec1.Close()


        Exit Function

Erro_zzzFormulaVaga:
        Err.Raise(Err.Number, "zzzFormulaVaga", Err.Description)

    End Function

    ''' <summary>
    ''' Saves the link: sets cdFormula on the verba, inserts or updates the Formula row with a
    ''' composition rebuilt from parArrayVerbas, and replaces its BaseFormula rows with one row per
    ''' positive verba. Any failure raises, so PlanoSaudeVinculaVerba's handler records it.
    ''' </summary>
    Private Function zzzVinculaVerbaPlanoSaudeGrava(ByVal parVerba As Object, ByVal parFormula As Object, ByVal parArrayVerbas As Object) As Boolean
        Dim rec1 As DAORecordset
        Dim wkSQL As String
        Dim i As Short
        Dim wkContador As Short
        Dim wkFormula As Object

        On Error GoTo Erro_zzzVinculaVerbaPlanoSaudeGrava

        zzzVinculaVerbaPlanoSaudeGrava = False

        wkSQL = ""

        'Gravação da Verba/Fórmula
        wkSQL = "UPDATE Verba SET "
        wkSQL = wkSQL & "cdFormula = " & parFormula
        wkSQL = wkSQL & " WHERE "
        wkSQL = wkSQL & "CdVerba = " & parVerba
        If Not supCreateRecordset(wkSQL, 128, locDatabaseEmpresa, locDatabaseEmpresaODBC, TipoRecordset.trODBCEXECUTE, glbPlataforma) Then
            Err.Raise(vbObjectError, "zzzVinculaVerbaPlanoSaudeGrava", "Erro de gravação da fórmula na verba.")
        End If

        'Gravação da fórmula
        wkFormula = "& "
        For i = 0 To UBound6(parArrayVerbas, 1) - 1
            If parArrayVerbas(i) > 0 Then
                wkFormula = wkFormula & "+ VM" & Format6(parArrayVerbas(i), "0000", 0, 0) & "00 "
            End If
        Next
        wkFormula = Trim(CStr(wkFormula)) & " # "

        wkSQL = "SELECT * from Formula where cdFormula = " & parFormula
        If Not supCreateRecordset(wkSQL, 128, locDatabaseEmpresa, locDatabaseEmpresaODBC, TipoRecordset.trODBCSNAPSHOT, glbPlataforma, rec1) Then
            Err.Raise(vbObjectError, "zzzVinculaVerbaPlanoSaudeGrava", "Erro de leitura da fórmula.")
        End If
        ' A new code, such as one from zzzFormulaVaga, has no Formula row yet, so it is inserted
        ' with a fixed description and etapa 0; an existing row only has its composition replaced.
        If rec1.EOF Then
            wkSQL = "INSERT INTO Formula ("
            wkSQL = wkSQL & "cdFormula, "
            wkSQL = wkSQL & "DsFormula, "
            wkSQL = wkSQL & "nrEtapaBaseCalculo, "
            wkSQL = wkSQL & "dsComposicaoFormula) "
            wkSQL = wkSQL & "VALUES ("
            wkSQL = wkSQL & parFormula
            wkSQL = wkSQL & ", " & """" & supDuplicaAspas("Operadora de Plano de Saúde") & """"
            wkSQL = wkSQL & ", " & 0
            wkSQL = wkSQL & ", " & """" & supDuplicaAspas(CStr(wkFormula)) & """"
            wkSQL = wkSQL & ")"
        Else
            wkSQL = "UPDATE Formula SET "
            wkSQL = wkSQL & " dsComposicaoFormula = " & """" & supDuplicaAspas(CStr(wkFormula)) & """"
            wkSQL = wkSQL & " WHERE "
            wkSQL = wkSQL & "CdFormula = " & parFormula
        End If
        If Not supCreateRecordset(wkSQL, 128, locDatabaseEmpresa, locDatabaseEmpresaODBC, TipoRecordset.trODBCEXECUTE, glbPlataforma) Then
            rec1.Close()
            Err.Raise(vbObjectError, "zzzVinculaVerbaPlanoSaudeGrava", "Erro de gravação da fórmula.")
        End If
        rec1.Close()

        'Excluindo a Base da Fórmula
        wkSQL = "Delete * from BaseFormula where cdFormula = " & parFormula
        ' The old base rows are deleted before inserting, so the base matches the current verbas
        ' and SqBaseFormula numbers are not repeated.
        If Not supCreateRecordset(wkSQL, 128, locDatabaseEmpresa, locDatabaseEmpresaODBC, TipoRecordset.trODBCEXECUTE, glbPlataforma) Then
            Err.Raise(vbObjectError, "zzzVinculaVerbaPlanoSaudeGrava", "Erro de exclusão da base de fórmula.")
        End If

        'gravacao da base da formula
        wkContador = 0
        ' wkContador numbers the base rows 1, 2, ... counting only positive verbas, so 12, 0, 34
        ' gives rows 1 and 2 for verbas 12 and 34.
        For i = 0 To UBound6(parArrayVerbas, 1) - 1
            If parArrayVerbas(i) > 0 Then
                wkContador = wkContador + 1
                wkSQL = "INSERT INTO BaseFormula ("
                wkSQL = wkSQL & "cdFormula, "
                wkSQL = wkSQL & "CdEtapa, "
                wkSQL = wkSQL & "TpEtapa, "
                wkSQL = wkSQL & "SqBaseFormula, "
                wkSQL = wkSQL & "tpLancamento, "
                wkSQL = wkSQL & "cdConteudo, "
                wkSQL = wkSQL & "TpOperacao, "
                wkSQL = wkSQL & "InMesReferencia) "
                wkSQL = wkSQL & "VALUES ("
                wkSQL = wkSQL & parFormula
                wkSQL = wkSQL & ", " & 1
                wkSQL = wkSQL & ", " & 1
                wkSQL = wkSQL & ", " & wkContador
                ' Each row adds the verba with tpLancamento 'VM' and operation '+', matching the
                ' '+ VM' tokens of the composition built above.
                wkSQL = wkSQL & ", " & """" & supDuplicaAspas("VM") & """"
                wkSQL = wkSQL & ", " & parArrayVerbas(i)
                wkSQL = wkSQL & ", " & """" & supDuplicaAspas("+") & """"
                wkSQL = wkSQL & ", " & 0
                wkSQL = wkSQL & ")"
                If Not supCreateRecordset(wkSQL, 128, locDatabaseEmpresa, locDatabaseEmpresaODBC, TipoRecordset.trODBCEXECUTE, glbPlataforma) Then
                    Err.Raise(vbObjectError, "zzzVinculaVerbaPlanoSaudeGrava", "Erro de gravação da base de fórmula.")
                End If
            End If
        Next

        zzzVinculaVerbaPlanoSaudeGrava = True

        Exit Function

Erro_zzzVinculaVerbaPlanoSaudeGrava:
        Err.Raise(Err.Number, Err.Source, Err.Description)
        zzzVinculaVerbaPlanoSaudeGrava = False
    End Function

    ''' <summary>
    ''' Rewrites every formula token whose 2-digit suffix is 91 to 95 so it points at verba 1991 to
    ''' 1995 with suffix 00; as the call site's comment says, this takes those references out of the
    ''' loop check. Only arrayVerbaSequencia is changed. After the 2-character head, tokens are read
    ''' as fixed 11-character blocks such as '+ VMnnnnss '.
    ''' </summary>
    Private Sub zzzSubstituiVerbaMediaFormula()

        Dim i As Short
        Dim NovoString As String 'Variavel auxiliar para montagem da fórmula

        NovoString = ""
        For i = 1 To UBound6(arrayVerbaSequencia, 1)

            If arrayVerbaSequencia(i).dsFormula = "& #" Then
                GoTo Lbl_zzzSubstituiVerbaMediaFormulaNext
            End If

            'Média
            If (InStr(arrayVerbaSequencia(i).dsFormula, "91 ") > 0 Or InStr(arrayVerbaSequencia(i).dsFormula, "92 ") > 0 Or InStr(arrayVerbaSequencia(i).dsFormula, "93 ") > 0 Or InStr(arrayVerbaSequencia(i).dsFormula, "94 ") > 0 Or InStr(arrayVerbaSequencia(i).dsFormula, "95 ") > 0) Then
                NovoString = Mid$(arrayVerbaSequencia(i).dsFormula, 1, 2)
                arrayVerbaSequencia(i).dsFormula = Mid$(arrayVerbaSequencia(i).dsFormula, 3)
                Do While True
                    ' Stops when only the end marker or blanks remain, and copies that tail
                    ' unchanged.
                    If arrayVerbaSequencia(i).dsFormula = "#" Or Trim(arrayVerbaSequencia(i).dsFormula) = "" Then
                        NovoString = NovoString & arrayVerbaSequencia(i).dsFormula
                        Exit Do
                    End If
                    ' A 2-character '& ' group separator is copied through unchanged.
                    If Mid(arrayVerbaSequencia(i).dsFormula, 1, 1) = "&" Then
                        NovoString = NovoString & Mid$(arrayVerbaSequencia(i).dsFormula, 1, 2)
                        arrayVerbaSequencia(i).dsFormula = Mid$(arrayVerbaSequencia(i).dsFormula, 3)
                    Else
                        ' Characters 9-10 of the block are the suffix; '+ VM001291 ' keeps '+ VM'
                        ' and becomes '+ VM199100 '.
                        Select Case Mid(arrayVerbaSequencia(i).dsFormula, 9, 2)
                            Case "91"
                                NovoString = NovoString & Mid$(arrayVerbaSequencia(i).dsFormula, 1, 4) & "199100 "
                            Case "92"
                                NovoString = NovoString & Mid$(arrayVerbaSequencia(i).dsFormula, 1, 4) & "199200 "
                            Case "93"
                                NovoString = NovoString & Mid$(arrayVerbaSequencia(i).dsFormula, 1, 4) & "199300 "
                            Case "94"
                                NovoString = NovoString & Mid$(arrayVerbaSequencia(i).dsFormula, 1, 4) & "199400 "
                            Case "95"
                                NovoString = NovoString & Mid$(arrayVerbaSequencia(i).dsFormula, 1, 4) & "199500 "
                            ' Any other suffix copies the whole 11-character block.
                            Case Else
                                NovoString = NovoString & Mid$(arrayVerbaSequencia(i).dsFormula, 1, 11)
                        End Select
                        arrayVerbaSequencia(i).dsFormula = Mid$(arrayVerbaSequencia(i).dsFormula, 12)
                    End If
                Loop
                arrayVerbaSequencia(i).dsFormula = NovoString
            End If
Lbl_zzzSubstituiVerbaMediaFormulaNext:
        Next

    End Sub

    ''' <summary>
    ''' Finds the highest SqCalculo among the verbas that PVerba's formula references with suffix
    ''' 00. If PVerba already comes later, its own sequence is returned. Otherwise the result is
    ''' that maximum plus one, and every entry above the maximum is shifted up by one and flagged as
    ''' moved to free that slot. PVerba's own SqCalculo is left for the caller to set.
    ''' </summary>
    Private Function zzzSequenciaCalculoWork(ByVal PVerba As Object) As Short

        Dim sqc As Short
        Dim wkFormula As String
        Dim wkElemento As String
        Dim erase1 As Short
        Dim wkVerba As Short

        wkFormula = arrayVerbaSequencia(arrayVerbaApontador(PVerba).Apontador).dsFormula

        If wkFormula <> "& #" Then
            ' Skips the 4-character head '& + ' so parsing starts at the first 8-character token.
            wkFormula = Mid$(wkFormula, 5)
        Else
            wkFormula = ""
        End If

        sqc = 0

        wkElemento = ""
        Do While wkFormula <> ""
            wkElemento = Mid$(LTrim(wkFormula), 1, 8)

            wkVerba = 0
            ' Only 'XXnnnn00' tokens with one of the listed prefixes count as verba references;
            ' anything else leaves wkVerba at 0.
            If Mid(wkElemento, 7, 2) = "00" Then
                Select Case Mid(wkElemento, 1, 2)
                    Case "VM"
                        ' With Option Strict Off, the 4-digit text is converted to Short, e.g.
                        ' '0012' becomes 12.
                        wkVerba = Mid(wkElemento, 3, 4)
                    Case "ZP"
                        wkVerba = Mid(wkElemento, 3, 4)
                    Case "ZN"
                        wkVerba = Mid(wkElemento, 3, 4)
                    Case "VB"
                        wkVerba = Mid(wkElemento, 3, 4)
                    Case "VI"
                        wkVerba = Mid(wkElemento, 3, 4)
                    Case "VL"
                        wkVerba = Mid(wkElemento, 3, 4)
                    Case "QI"
                        wkVerba = Mid(wkElemento, 3, 4)
                    Case "QM"
                        wkVerba = Mid(wkElemento, 3, 4)
                    Case "HI"
                        wkVerba = Mid(wkElemento, 3, 4)
                    Case "HM"
                        wkVerba = Mid(wkElemento, 3, 4)
                    Case "CP"
                        wkVerba = Mid(wkElemento, 3, 4)
                    Case "CN"
                        wkVerba = Mid(wkElemento, 3, 4)
                End Select
            End If
            If wkVerba > 0 Then
                If sqc < arrayVerbaSequencia(arrayVerbaApontador(wkVerba).Apontador).SqCalculo Then
                    sqc = arrayVerbaSequencia(arrayVerbaApontador(wkVerba).Apontador).SqCalculo
                End If
            End If

            ' Moves past the token: the end marker stops parsing, an '&' group separator skips 5
            ' characters, and an operator such as ' + ' skips 3. For '& + VM001200 + VM003400 #'
            ' the tokens read are VM001200, then VM003400, and then ' #' ends the loop.
            wkFormula = Mid$(LTrim(wkFormula), 9)
            If Trim(wkFormula) = "#" Then
                wkFormula = ""
            Else
                If Trim(Mid(wkFormula, 1, 2)) = "&" Then
                    wkFormula = Mid$(wkFormula, 6)
                Else
                    wkFormula = Mid$(wkFormula, 4)
                End If
            End If

        Loop

        If arrayVerbaSequencia(arrayVerbaApontador(PVerba).Apontador).SqCalculo > sqc Then
            zzzSequenciaCalculoWork = (arrayVerbaSequencia(arrayVerbaApontador(PVerba).Apontador).SqCalculo)
        Else
            zzzSequenciaCalculoWork = (sqc + 1)
            ' Shifting every entry above sqc frees sequence sqc+1; with a referenced maximum of
            ' 40, entries 41, 42, ... move to 42, 43, ...
            For erase1 = 1 To UBound6(arrayVerbaSequencia, 1)
                If arrayVerbaSequencia(erase1).SqCalculo > sqc Then
                    arrayVerbaSequencia(erase1).SqCalculo += 1
                    arrayVerbaSequencia(erase1).inMovimentou = -1
                    locAtualizar = -1
                End If
            Next
        End If


    End Function

    ''' <summary>
    ''' Finds each verba calculated before PSequencia whose formula references PVerba with suffix 00
    ''' under any of the twelve prefixes. Each one is inserted into locVerbaPendente right after
    ''' PPosicao, marked 'N', with PVerba as its origin. PPosicao is ByRef and advances with every
    ''' insertion, so matches keep array order and the caller's position ends on the last inserted
    ''' entry.
    ''' </summary>
    Private Sub zzzVerbaPendenteWork(ByVal PVerba As Object, ByVal PSequencia As Object, ByRef PPosicao As Short)

        Dim wkaux2 As Short
        Dim j, i As Short

        On Error GoTo Erro_zzzVerbaPendenteWork

        'Pesquiso as verbas que estão com sequencia de executar superior à minha
        'Como deixei a array já ordenada, pois as verbas existentes já fazem parte dela,
        'basta dizer que cada verba que está abaixo dela entre no looping
        For wkaux2 = 1 To UBound6(arrayVerbaSequencia, 1)
            ' A lower SqCalculo means the entry is calculated before PVerba while using it, which
            ' is the conflict being collected; verbas without a formula are skipped.
            If arrayVerbaSequencia(wkaux2).SqCalculo < PSequencia And arrayVerbaSequencia(wkaux2).cdFormula > 0 Then
                'Caso encontre uma fórmula com a verba em referência efetuo a verificação.
                If (InStr(arrayVerbaSequencia(wkaux2).dsFormula, "VM" & Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse InStr(arrayVerbaSequencia(wkaux2).dsFormula, "ZP" & Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse InStr(arrayVerbaSequencia(wkaux2).dsFormula, "ZN" & Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse InStr(arrayVerbaSequencia(wkaux2).dsFormula, "VB" & Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse InStr(arrayVerbaSequencia(wkaux2).dsFormula, "VI" & Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse InStr(arrayVerbaSequencia(wkaux2).dsFormula, "VL" & Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse InStr(arrayVerbaSequencia(wkaux2).dsFormula, "QI" & Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse InStr(arrayVerbaSequencia(wkaux2).dsFormula, "QM" & Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse InStr(arrayVerbaSequencia(wkaux2).dsFormula, "HI" & Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse InStr(arrayVerbaSequencia(wkaux2).dsFormula, "HM" & Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse InStr(arrayVerbaSequencia(wkaux2).dsFormula, "CP" & Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse InStr(arrayVerbaSequencia(wkaux2).dsFormula, "CN" & Format6(PVerba, "0000", 0, 0) & "00") > 0) Then

                    ' Grows the list by one and moves the entries after PPosicao up one slot,
                    ' working from the top down so none is overwritten.
                    RedimPreserve6(locVerbaPendente, 0, UBound6(locVerbaPendente, 1) + 1)
                    For i = UBound6(locVerbaPendente, 1) To (PPosicao + 1) Step -1
                        locVerbaPendente(i).cdVerba = locVerbaPendente(i - 1).cdVerba
                        locVerbaPendente(i).SqCalculo = locVerbaPendente(i - 1).SqCalculo
                        locVerbaPendente(i).cdFormula = locVerbaPendente(i - 1).cdFormula
                        locVerbaPendente(i).inAlterouSequencia.Value = locVerbaPendente(i - 1).inAlterouSequencia.Value
                        locVerbaPendente(i).cdverbaOrigem = locVerbaPendente(i - 1).cdverbaOrigem
                    Next
                    j = (PPosicao + 1)
                    locVerbaPendente(j).cdVerba = arrayVerbaSequencia(wkaux2).cdVerba
                    locVerbaPendente(j).SqCalculo = arrayVerbaSequencia(wkaux2).SqCalculo
                    locVerbaPendente(j).cdFormula = arrayVerbaSequencia(wkaux2).cdFormula
                    locVerbaPendente(j).inAlterouSequencia.Value = "N"
                    locVerbaPendente(j).cdverbaOrigem = PVerba
                    PPosicao = PPosicao + 1

                End If
            End If
        Next

        Exit Sub

Erro_zzzVerbaPendenteWork:
        Err.Raise(Err.Number, "zzzVerbaPendenteWork", "Erro na rotina de verificação das verbas pendentes.")
    End Sub

    ''' <summary>
    ''' Processes the pending list from index 0. Each 'N' entry is marked 'S' and re-sequenced by
    ''' zzzSequenciaVerbaPendenteWork; if it moved, its own dependents are inserted after it.
    ''' Returns -1 as soon as a verba that had already moved must move again, marking that verba
    ''' with the error flag; otherwise it returns 0.
    ''' </summary>
    Private Function zzzLoopVerbaPendenteWork() As Short

        Dim PosicaoVerba, erros As Short
        Dim wkSqCalculo, wkReprocessar As Short

        PosicaoVerba = 0
        erros = 0
        wkReprocessar = -1
        Do
            ' Index 0 is the sentinel marked 'S', so the first real work happens at index 1.
            If locVerbaPendente(PosicaoVerba).inAlterouSequencia.Value = "N" Then
                locVerbaPendente(PosicaoVerba).inAlterouSequencia.Value = "S"
                wkSqCalculo = zzzSequenciaVerbaPendenteWork(locVerbaPendente(PosicaoVerba).cdVerba)
                If wkSqCalculo = -1 Then
                    locVerbaPendente(PosicaoVerba).inAlterouSequencia.Value = "ERRO"
                    erros = -1
                    Exit Do
                End If
                ' A positive result is the verba's new sequence, so the verbas calculated before
                ' it that use it are collected next; PosicaoVerba is passed ByRef and ends on the
                ' last entry inserted by that call.
                If wkSqCalculo Then
                    Call zzzVerbaPendenteWork((locVerbaPendente(PosicaoVerba).cdVerba), wkSqCalculo, PosicaoVerba)
                End If
            End If
            ' The list can grow inside the loop, so its bound is read again each pass; stepping
            ' past the end sets wkReprocessar False and ends the Do.
            PosicaoVerba += 1
            If PosicaoVerba > UBound6(locVerbaPendente, 1) Then
                wkReprocessar = False
            End If

        Loop While wkReprocessar = True

        zzzLoopVerbaPendenteWork = erros

    End Function

    ''' <summary>
    ''' Parses the formula the same way as zzzSequenciaCalculoWork, but without LTrim. Returns 0
    ''' when the verba already comes after everything it references. Otherwise it shifts the entries
    ''' above the referenced maximum up by one, moves the verba to maximum+1, flags it as moved and
    ''' returns that value. If the verba was already flagged before this move, it returns -1, which
    ''' the caller treats as a loop.
    ''' </summary>
    Private Function zzzSequenciaVerbaPendenteWork(ByVal PVerba As Short) As Short

        Dim sqc As Short
        Dim wkFormula As String
        Dim wkElemento As String
        Dim erase1 As Short
        Dim wkVerba As Short

        wkFormula = arrayVerbaSequencia(arrayVerbaApontador(PVerba).Apontador).dsFormula

        If wkFormula <> "& #" Then
            wkFormula = Mid$(wkFormula, 5)
        Else
            wkFormula = ""
        End If
        sqc = 0

        wkElemento = ""
        Do While wkFormula <> ""
            ' Takes 9 characters, but only the first 8 are tested; without LTrim, the formula must
            ' keep single spaces between tokens for the 8- and 3-character steps below to land on
            ' tokens.
            wkElemento = Mid$(wkFormula, 1, 9)
            wkVerba = 0

            If Mid(wkElemento, 7, 2) = "00" Then
                Select Case Mid(wkElemento, 1, 2)
                    Case "VM"
                        wkVerba = Mid(wkElemento, 3, 4)
                    Case "ZP"
                        wkVerba = Mid(wkElemento, 3, 4)
                    Case "ZN"
                        wkVerba = Mid(wkElemento, 3, 4)
                    Case "VB"
                        wkVerba = Mid(wkElemento, 3, 4)
                    Case "VI"
                        wkVerba = Mid(wkElemento, 3, 4)
                    Case "VL"
                        wkVerba = Mid(wkElemento, 3, 4)
                    Case "QI"
                        wkVerba = Mid(wkElemento, 3, 4)
                    Case "QM"
                        wkVerba = Mid(wkElemento, 3, 4)
                    Case "HI"
                        wkVerba = Mid(wkElemento, 3, 4)
                    Case "HM"
                        wkVerba = Mid(wkElemento, 3, 4)
                    Case "CP"
                        wkVerba = Mid(wkElemento, 3, 4)
                    Case "CN"
                        wkVerba = Mid(wkElemento, 3, 4)

                End Select
            End If
            If wkVerba > 0 Then
                If sqc < arrayVerbaSequencia(arrayVerbaApontador(wkVerba).Apontador).SqCalculo Then
                    sqc = arrayVerbaSequencia(arrayVerbaApontador(wkVerba).Apontador).SqCalculo
                End If
            End If

            wkFormula = Mid$(wkFormula, 9)
            If Trim(wkFormula) = "#" Then
                wkFormula = ""
            Else
                If Trim(Mid(wkFormula, 1, 2)) = "&" Then
                    wkFormula = Mid$(wkFormula, 6)
                Else
                    wkFormula = Mid$(wkFormula, 4)
                End If
            End If

        Loop

        If arrayVerbaSequencia(arrayVerbaApontador(PVerba).Apontador).SqCalculo > sqc Then
            zzzSequenciaVerbaPendenteWork = 0
        Else
            zzzSequenciaVerbaPendenteWork = (sqc + 1)
            For erase1 = 1 To UBound6(arrayVerbaSequencia, 1)
                If arrayVerbaSequencia(erase1).SqCalculo > sqc Then
                    arrayVerbaSequencia(erase1).SqCalculo += 1

                End If
            Next
            ' inMovimentou is tested before it is set below, so -1 means an earlier move in this
            ' run, or the verba being linked, which PlanoSaudeVinculaVerba flags up front.
            If arrayVerbaSequencia(arrayVerbaApontador(PVerba).Apontador).inMovimentou = -1 Then
                zzzSequenciaVerbaPendenteWork = -1
            End If
            ' Example: referenced maximum 40 and own sequence 35: entries above 40 shift to 42 and
            ' up, this verba takes 41, and the function returns 41.
            arrayVerbaSequencia(arrayVerbaApontador(PVerba).Apontador).SqCalculo = (sqc + 1)
            arrayVerbaSequencia(arrayVerbaApontador(PVerba).Apontador).inMovimentou = -1
            locAtualizar = -1
        End If


    End Function

    ''' <summary>
    ''' Replaces the ODBC handle paired with locDatabaseEmpresa in every query of this class.
    ''' </summary>
    Public WriteOnly Property BancoDadosGP() As DAODatabase
        Set(ByVal Value As DAODatabase)
            locDatabaseEmpresaODBC = Value
        End Set
    End Property

    Public WriteOnly Property BancoDadosGPG() As DAODatabase
        Set(ByVal Value As DAODatabase)
            locDatabaseODBC = Value
        End Set
    End Property

    ''' <summary>
    ''' Entry point for linking: returns True only when no dependent verba is found and, with
    ''' parGravar, the save succeeds. Otherwise it returns False with locErro set to 4008 for a
    ''' self-reference, 4009 for dependencies, or the raised error number. parVerbaFormulaAnt names
    ''' the verba whose in-memory formula code is cleared before the check, and a zero formula slot
    ''' means unused.
    ''' </summary>
    Public Function PlanoSaudeVinculaVerba(ByVal parVerba As Integer, ByVal parVerbaFormula1 As Integer, ByVal parVerbaFormula2 As Integer, ByVal parVerbaFormula3 As Integer, ByVal parGravar As Boolean, ByVal parVerbaFormulaAnt As Integer) As Boolean
        Dim i As Short

        On Error GoTo Erro_PlanoSaudeVinculaVerba

        arrayVerbasInclusao(0) = parVerbaFormula1
        arrayVerbasInclusao(1) = parVerbaFormula2
        arrayVerbasInclusao(2) = parVerbaFormula3

        PlanoSaudeVinculaVerba = False

        ' The Case values are the parameters, so this rejects a parVerba equal to any of the three
        ' formula verbas; linking 120 with 120 as one of its parts gives error 4008.
        Select Case parVerba
            Case parVerbaFormula1
                locErro = 4008
                locdsErro = "A verba que recebe a fórmula não pode ser parte da fórmula."
                PlanoSaudeVinculaVerba = False
                Exit Function
            Case parVerbaFormula2
                locErro = 4008
                locdsErro = "A verba que recebe a fórmula não pode ser parte da fórmula."
                PlanoSaudeVinculaVerba = False
                Exit Function
            Case parVerbaFormula3
                locErro = 4008
                locdsErro = "A verba que recebe a fórmula não pode ser parte da fórmula."
                PlanoSaudeVinculaVerba = False
                Exit Function
        End Select

        locNroArquivo = FreeFile6(0)
        ' Resume Next ignores a missing file on Kill and closing a number that is not open yet, so
        ' a new output file is always attempted.
        On Error Resume Next
        Kill(locNomeArquivoCritica)
        FileClose6(locNroArquivo)
        FileOpen6(locNroArquivo, locNomeArquivoCritica, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        On Error GoTo Erro_PlanoSaudeVinculaVerba

        FilePrintLine6(locNroArquivo, "Código: " & parVerba)
        ' Order matters: load the arrays, add the target, append its tokens, flag it as moved,
        ' then check; the moved flag is what lets the check report a loop back to this verba.
        Call zzzCarregaVerba()

        '----Fim da carga da estrutura
        'Inclusao da Verba
        Call zzzCarregaVerbaInclui(parVerba, parVerbaFormulaAnt)
        Call zzzCarregaVerbaIncluiVerbasFormula(parVerba, arrayVerbasInclusao)

        '----Marca que houve transferência
        arrayVerbaSequencia(arrayVerbaApontador(parVerba).Apontador).inMovimentou = -1

        ' Runs the media rewrite and the dependency walk, filling locVerbaPendente and possibly
        ' shifting sequences in memory.
        If zzzVerificaLoopVerba(parVerba) Then

        End If
        FilePrintLine6(locNroArquivo, " ")
        FilePrintLine6(locNroArquivo, " Origem  Sequencia  Pendente   Sequencia   Fórmula  Movimentou")
        ' Index 0 is the sentinel, so the report lists entries from 1: origin verba and its
        ' sequence, pending verba and its possibly shifted sequence, then formula and flag, in
        ' fixed-width columns.
        For i = 1 To UBound6(locVerbaPendente, 1)
            FilePrintLine6(locNroArquivo, Format6(locVerbaPendente(i).cdverbaOrigem, "@@@@@@@", 0, 0) & "    " & Format6(arrayVerbaSequencia(arrayVerbaApontador(locVerbaPendente(i).cdverbaOrigem).Apontador).SqCalculo, "@@@@@@@", 0, 0) & "   " & Format6(locVerbaPendente(i).cdVerba, "@@@@@@@", 0, 0) & "    " & Format6(arrayVerbaSequencia(arrayVerbaApontador(locVerbaPendente(i).cdVerba).Apontador).SqCalculo, "@@@@@@@@", 0, 0) & "   " & Format6(locVerbaPendente(i).cdFormula, "@@@@@@@", 0, 0) & "      " & CStr(locVerbaPendente(i).inAlterouSequencia.Value))
        Next

        'Se não gerou critica, então efetua a alteração
        If UBound6(locVerbaPendente, 1) > 0 Then
            ' Any entry after the sentinel, whether a loop or a plain dependency, blocks the link
            ' with 4009 and nothing is written to the database.
            locExisteDependencia = True
            PlanoSaudeVinculaVerba = False
            locErro = 4009
            locdsErro = "Existe dependência nas verbas vinculadas à fórmula do plano de saúde."
        Else
            locExisteDependencia = False
            PlanoSaudeVinculaVerba = True
            ' The save uses the formula code chosen by zzzCarregaVerbaInclui and the three verbas,
            ' not the in-memory composition text.
            If parGravar Then
                If zzzVinculaVerbaPlanoSaudeGrava(parVerba, arrayVerbaSequencia(arrayVerbaApontador(parVerba).Apontador).cdFormula, arrayVerbasInclusao) = False Then
                    PlanoSaudeVinculaVerba = False
                    locErro = 5000
                    locdsErro = "Ocorreu erro de gravação na fórmula do plano de saúde."
                End If
            End If
        End If
        FileClose6(locNroArquivo)

        Exit Function

' Every failure ends here, including those raised by the helpers: the error is stored, the file is
' closed and False is returned.
Erro_PlanoSaudeVinculaVerba:
        locErro = Err.Number
        locdsErro = Err.Description
        FileClose6(locNroArquivo)

        PlanoSaudeVinculaVerba = False

    End Function

    ''' <summary>
    ''' Runs the dependency check for PVerba. It rewrites the media tokens and resets
    ''' locVerbaPendente to a single 'S' sentinel at index 0. It then seeds the list with the verbas
    ''' calculated before PVerba that reference it and processes the list. Returns 0, or -1 when a
    ''' loop was found.
    ''' </summary>
    Private Function zzzVerificaLoopVerba(ByVal PVerba As Object) As Short

        On Error GoTo Erro_zzzVerificaLoopVerba

        'Inicialização da variável de erro
        zzzVerificaLoopVerba = 0

        '---regra que retira a verba media do loop
        Call zzzSubstituiVerbaMediaFormula()

        'Inicialização do array

        Redim6(locVerbaPendente, 0, 0)
        ' The sentinel keeps index 0 from being processed and gives zzzVerbaPendenteWork position
        ' 0 to insert after.
        locVerbaPendente(0).cdVerba = 0
        locVerbaPendente(0).cdFormula = 0
        locVerbaPendente(0).inAlterouSequencia.Value = "S"

        ' A literal 0 goes to the ByRef position, so its increments are not seen here; the seeded
        ' entries land at 1, 2, ...
        Call zzzVerbaPendenteWork(CShort(PVerba), arrayVerbaSequencia(arrayVerbaApontador(PVerba).Apontador).SqCalculo, 0)
        zzzVerificaLoopVerba = zzzLoopVerbaPendenteWork()

        Exit Function

Erro_zzzVerificaLoopVerba:
        Err.Raise(Err.Number, "zzzVerificaLoopVerba", "Erro na rotina de verificação das verbas em looping.")
    End Function

End Class
