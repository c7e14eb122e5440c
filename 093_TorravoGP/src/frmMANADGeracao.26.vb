' Generates MANAD output records from payroll data and keeps a work table of the earning and
' deduction codes already used. funGeraK250_K300_13_Final reads the current employee's records
' from snpFuncionario and loads the grouped financial rows into snpFichaFinanceira. It then calls
' Gera_K300_13_Final once per row and Gera_K250_13_Final once per run of equal competence dates.
' funVerificaVerba turns a raw code into the code to output, recording new codes in
' locTabListaVerbas and reporting codes already listed as "Repetida".
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.TipoRecordset
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Friend Class frmMANADGeracao
    Inherits frmBase

#Region "Declarações"

    'Control array Frame3D1 foi criado em uma tentativa de migração.

#End Region
#Region "Funções"


    ''' <summary>
    ''' The employee comes from the current row of snpFuncionario, so that recordset must already be
    ''' positioned before this is called.
    ''' </summary>
    Private Function funGeraK250_K300_13_Final(parDataDE As String, parDataATE As String) As Boolean
        Dim lcdEstabelecimento As String


        lcdEstabelecimento = ""

        funGeraK250_K300_13_Final = False

        ' The inner query adds up vlMensal per competence date and code, split by inRetificacao
        ' into B, C and D totals. The outer CASE picks the formula by category. For example, with
        ' category 'D', vlMes 100, C 30 and D 10: 110 > 30, so valor = 100 - 30 + 10 = 80.
        glbSQL = " SELECT Query.*, V1.TpCategoria,"
        glbSQL += "       Case V1.TpCategoria"
        glbSQL += "          WHEN 'D' THEN"
        glbSQL += "                         Case WHEN(vlMes + vlRetificadoD) > vlRetificadoC"
        glbSQL += "                         THEN"
        glbSQL += "                              vlMes - vlRetificadoC + vlRetificadoD"
        glbSQL += "                         Else"
        glbSQL += "                              vlRetificadoC - vlMes - vlRetificadoD"
        glbSQL += "                         End"
        glbSQL += "          Else"
        glbSQL += "                   Case WHEN(vlMes + vlRetificadoC) > vlRetificadoD"
        glbSQL += "                   THEN"
        glbSQL += "                         vlMes + vlRetificadoC - vlRetificadoD"
        glbSQL += "                   Else"
        glbSQL += "                         vlRetificadoD - vlMes + vlRetificadoC"
        glbSQL += "                   End"
        glbSQL += "       END As valor, M2.inBaseIRRF , M2.inBasePS "
        glbSQL += " From"
        glbSQL += " ("
        glbSQL += " SELECT"
        glbSQL += " F.dtCompetencia, F.cdVerba,"
        glbSQL += " SUM(case inRetificacao when 'B' then vlMensal else 0 end) vlMes,"
        glbSQL += " SUM(case inRetificacao when 'C' then vlMensal else 0 end) vlRetificadoC,"
        glbSQL += " SUM(case inRetificacao when 'D' then vlMensal else 0 end) vlRetificadoD"
        glbSQL += " FROM  FichaFinanceira F,Verba V, ManardVerbasProvDesc M"
        glbSQL &= " Where F.cdMatricula = " & snpFuncionario!cdMatricula.Value
        glbSQL &= " And F.sqContrato = " & snpFuncionario!sqContrato.Value
        ' Dates are passed as mm/dd/yyyy between # marks, because the query text uses # delimited
        ' date literals.
        glbSQL += " and F.dtCompetencia BETWEEN #" & Format6(parDataDE, "mm/dd/yyyy", 0, 0) & "# AND #" & Format6(parDataATE, "mm/dd/yyyy", 0, 0) & "#"
        ' Only rows with tpCalculo 7 and sqHabilitacao above zero are read, and only for codes
        ' whose ManardVerbasProvDesc entry has inParticipa = 'S'.
        glbSQL += " and F.tpCalculo = 7"
        glbSQL += " and F.sqHabilitacao > 0"
        glbSQL += " and (F.cdVerba = M.cdVerbaManard)"
        glbSQL += " and (V.cdVerba = F.cdVerba)"
        glbSQL += " and M.inParticipa = 'S'"
        glbSQL += " Group by F.cdMatricula, F.dtCompetencia, F.cdVerba"
        glbSQL += " ) as Query"
        glbSQL += " INNER JOIN VERBA V1 ON(V1.CdVerba = Query.CdVerba)"
        glbSQL += "     INNER JOIN  manardverbasprovdesc m2"
        glbSQL += "     ON (QUERY.cdverba = m2.cdverbamanard )"

        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, snpFichaFinanceira)) = 0 Then

            lcdEstabelecimento = ""

            ' Although the variable is named after an establishment, it holds the competence date
            ' of the group being written.
            If Not snpFichaFinanceira.EOF Then

                lcdEstabelecimento = snpFichaFinanceira!DtCompetencia.Value

            End If

            If snpFichaFinanceira.EOF Then
                GoTo lTrataRecordset0
            End If

            ' This is a control break. With rows dated Jan, Jan, Feb the calls run K300, K300,
            ' K250, K300, and then the closing K250 after the loop. Each K250 is emitted after its
            ' own group's K300 rows, and a date that comes back after a different date starts a
            ' new group.
            Do While Not snpFichaFinanceira.EOF

                If lcdEstabelecimento <> snpFichaFinanceira!DtCompetencia.Value Then

                    Gera_K250_13_Final()

                    lcdEstabelecimento = snpFichaFinanceira!DtCompetencia.Value
                End If

                Gera_K300_13_Final()

                snpFichaFinanceira.MoveNext()
            Loop

            ' This closes the last group. It runs only when at least one row exists, because an
            ' empty result jumps past it at the EOF check.
            Gera_K250_13_Final()

            snpFichaFinanceira.Close()

        End If
lTrataRecordset0:
    End Function


    ''' <summary>
    ''' Returns the code to output, or "Repetida" when the code is already listed. pdsVerba is ByRef
    ''' and is trimmed in place, so the caller sees the trimmed text.
    ''' </summary>
    Private Function funVerificaVerba(ByVal pCdEmpresa As Short, ByVal pcdVerba As String, ByRef pdsVerba As String) As String

        Dim lcdVerbaMATX As String
        Dim lTABListaVerba As DAORecordset

        lcdVerbaMATX = ""

        ' Val followed by "0000" pads numeric codes to four digits, so "12" becomes "0012". Text
        ' that Val cannot read becomes "0000".
        pcdVerba = Format6(Format6(Val(pcdVerba), "0000", 0, 0), "@@@@", 0, 0)

        ' On a failed query the function jumps to lTrataErro and returns this four-digit code
        ' without the grouping prefix.
        funVerificaVerba = pcdVerba

        pdsVerba = Trim(pdsVerba)

        If pCdEmpresa = glbCdEmpresa Then

            lcdVerbaMATX = Format6(Format6(pcdVerba, "0000", 0, 0), "@@@@", 0, 0)

        Else

            ' Codes from another company get its four-digit number in front. For example, company
            ' 3 with code 12 gives "00030012".
            lcdVerbaMATX = Format6(Format6(pCdEmpresa, "0000", 0, 0), "@@@@", 0, 0) & Format6(Format6(pcdVerba, "0000", 0, 0), "@@@@", 0, 0)

        End If

        ' For the current company, a new code is inserted and returned, and an existing code gives
        ' "Repetida".
        If pCdEmpresa = glbCdEmpresa And pdsVerba <> "" Then

            If Not supCreateRecordset("SELECT * FROM " & locTabListaVerbas & " WHERE cdEmpresa = " & pCdEmpresa & " AND cdVerba = '" & pcdVerba & "'", 0, glbDatabaseWork, glbDataBaseWorkODBC, dbOpenDynaset, glbPlataforma, lTABListaVerba) Then
                GoTo lTrataErro
            End If

            If lTABListaVerba.EOF Then

                If Not supCreateRecordset("INSERT INTO " & locTabListaVerbas & " (cdEmpresa, cdVerba, dsVerba) VALUES (" & pCdEmpresa & ",'" & pcdVerba & "','" & Replace(pdsVerba, "'", "''") & "')", 0, glbDatabaseWork, glbDataBaseWorkODBC, dbOpenSnapshot, glbPlataforma) Then
                    GoTo lTrataErro
                End If

                funVerificaVerba = Format6(Format6(pcdVerba, "0000", 0, 0), "@@@@", 0, 0)

            Else

                funVerificaVerba = "Repetida"

            End If

        ElseIf pCdEmpresa <> glbCdEmpresa And pdsVerba <> "" Then

            If Not supCreateRecordset("SELECT * FROM " & locTabListaVerbas & " WHERE cdEmpresa = " & glbCdEmpresa & " AND cdVerba = '" & pcdVerba & "' AND dsVerba = '" & Replace(pdsVerba, "'", "''") & "'", 0, glbDatabaseWork, glbDataBaseWorkODBC, dbOpenDynaset, glbPlataforma, lTABListaVerba) Then
                GoTo lTrataErro
            End If

            If lTABListaVerba.EOF Then

                If Not supCreateRecordset("SELECT * FROM " & locTabListaVerbas & " WHERE cdEmpresa = " & pCdEmpresa & " AND cdVerba = '" & lcdVerbaMATX & "'", 0, glbDatabaseWork, glbDataBaseWorkODBC, dbOpenDynaset, glbPlataforma, lTABListaVerba) Then
                    GoTo lTrataErro
                End If

                If lTABListaVerba.EOF Then

                    If Not supCreateRecordset("INSERT INTO " & locTabListaVerbas & " (cdEmpresa, cdVerba, dsVerba) VALUES (" & pCdEmpresa & ",'" & lcdVerbaMATX & "','" & Replace(pdsVerba, "'", "''") & "')", 0, glbDatabaseWork, glbDataBaseWorkODBC, dbOpenSnapshot, glbPlataforma) Then
                        GoTo lTrataErro
                    End If

                    funVerificaVerba = lcdVerbaMATX

                Else

                    funVerificaVerba = "Repetida"

                End If

            Else

                funVerificaVerba = "Repetida"

            End If

        Else

            'Verifica se é MATX, senão é, então não existe na base de verbas MANARD, Sendo assim, trata como ZOLD Existente
            If Not supCreateRecordset("SELECT * FROM " & locTabListaVerbas & " WHERE cdEmpresa = " & pCdEmpresa & " AND cdVerba = '" & lcdVerbaMATX & "'", 0, glbDatabaseWork, glbDataBaseWorkODBC, dbOpenDynaset, glbPlataforma, lTABListaVerba) Then
                GoTo lTrataErro
            End If

            If Not lTABListaVerba.EOF Then

                funVerificaVerba = lcdVerbaMATX

            Else

                funVerificaVerba = Format6(Format6(pcdVerba, "0000", 0, 0), "@@@@", 0, 0)

            End If

        End If

        ' When output is grouped, short codes get "0000" in front, so "0012" becomes "00000012"
        ' and matches the eight-character prefixed form. "Repetida" is eight characters long, so
        ' it is left alone.
        If locGeraAgrupado = 1 And Len6(funVerificaVerba) <= 4 Then
            'Verbas do Manard são representadas sempre 4 posições
            funVerificaVerba = "0000" & funVerificaVerba
        End If

lTrataErro:

    End Function

#End Region

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        Frame3D1 = New VBLibrary.VB6ControlArray(Of SUControls.SUFrame)(New SUControls.SUFrame() {Frame3D1_002})
        MyBase.ObjectIsInitializing = False
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base Dispose sits in Finally, so it still runs if disposing components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
