' Prints every row of the TipoMediaIncidencia table as a report and lets the user step through its
' rows by cdTipoMedia and cdVerba. The print routine reads all rows ordered by type then verba and
' builds fixed 96-column lines with supMontaLinha. It sends them to supImprimeLinha between
' supInicializaRelatorio and supFinalizaRelatorio. The four navigation handlers query the same
' table using the current mskcdTipoMedia and mskcdVerba text as bounds, write the codes they find
' back into those fields, and hand focus to mskcdVerba. They share the class-level
' snpTipoMediaIncidencia recordset and glbSQL, and each disables its own button at the start.
Option Strict Off
Option Explicit On
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VBRUN.MousePointerConstants

Partial Public Class clrInstalacaoMedia
	Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Enabled together with mskcdVerba whenever a navigation handler loads a verba code.
    ''' </summary>
    Public WithEvents lbldsVerba As SUControls.ISULabel

    ''' <summary>
    ''' The four buttons below are bound to the Click handlers of the same names further down.
    ''' </summary>
    Public WithEvents cmdPrimeiroVerba As SUControls.ISUCommandButton

    Public WithEvents cmdProximoVerba As SUControls.ISUCommandButton

    Public WithEvents cmdUltimoVerba As SUControls.ISUCommandButton

    Public WithEvents cmdVerbaAnterior As SUControls.ISUCommandButton

        '-----------------------------------------------------
    Sub sbbButtonBar_Imprime()
        '-----------------------------------------------------
        On Error GoTo TrataErro

        ' Local recordset, separate from the class-level one the navigation handlers use.
        Dim snpTipoMediaIncidencia As VBLibrary.DAORecordset
        Dim sSection As String
        Dim sLinha As String

        sSection = ""

        ' Ordering by type then verba groups the printed blocks by type.
        glbSQL = "Select * from TipoMediaIncidencia order by cdTipoMedia, cdVerba"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma, snpTipoMediaIncidencia) Then Exit Sub

        ' An empty table skips report initialisation and jumps straight to the cleanup label,
        ' which still closes the recordset and restores focus.
        If snpTipoMediaIncidencia.EOF Then
            supSMsgBox("Tabela Vazia", vbExclamation)
            GoTo ImprimircDtReferencia
        End If

        Screen6.MousePointer = vbHourglass

        ' The header tokens wrapped in <@ @> carry the company name and the reference date
        ' formatted as mm/yyyy.
        If Not supInicializaRelatorio(90, "<@" & glbNomeEmpresa & "@><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then GoTo ImprimircDtReferencia

        Do While Not snpTipoMediaIncidencia.EOF

            ' Cancelling leaves the loop but still reaches Limpa_form and supFinalizaRelatorio, so
            ' a partial report is closed normally.
            If glbRelatorioCancelado Then Exit Do

            'VERIFICA A QUEBRA DE PAGINA
            If glbLinhasRestantes < 15 Then
                sLinha = Chr6(12)
                supImprimeLinha(sLinha, "")
            End If

            ' Every line starts as 96 spaces; supMontaLinha places each text at the given start
            ' column and width, and Left trims the texts so the two fields on this line do not
            ' overlap.
            sSection = Space(96)

            'TIPO MEDIA E VERBA
            supMontaLinha(sSection, Left("Tipo Média: " & Format6(snpTipoMediaIncidencia("cdTipoMedia").Value, "0000", 0, 0) & "-" & BuscaTipoMedia(snpTipoMediaIncidencia("cdTipoMedia").Value), 50), 50, "E", 1)
            supMontaLinha(sSection, Left("Verba: " & Format6(snpTipoMediaIncidencia("cdVerba").Value, "0000", 0, 0) & "-" & Procuraverba(snpTipoMediaIncidencia("cdVerba").Value, "A"), 40), 40, "E", 51)
            supImprimeLinha(sSection, "")

            sLinha = ""
            supImprimeLinha(sLinha, "")

            'REFERENCIA MEDIA
            sSection = Space(96)
            ' The stored code is 1-based and ListIndex is 0-based, so stored 2 selects the second
            ' item and Text yields its label. This also changes the combo on the form, which is
            ' why Limpa_form runs after the loop.
            cboinRefBaseMedia.ListIndex = snpTipoMediaIncidencia("inRefBaseMedia").Value - 1
            supMontaLinha(sSection, "Referência Média  : " & cboinRefBaseMedia.Text, 55, "E", 1)
            supImprimeLinha(sSection, "")

            'MES INICIO PERIODO
            sSection = Space(96)
            cboinMesInicioPeriodo.ListIndex = snpTipoMediaIncidencia("inMesInicioPeriodo").Value - 1
            supMontaLinha(sSection, "Mês Início Período: " & cboinMesInicioPeriodo.Text, 55, "E", 1)
            ' The month count shares the line, starting at column 55 and formatted with ##0.
            supMontaLinha(sSection, "Número Meses Média: " & Format6(snpTipoMediaIncidencia("NrMesesPeriodo").Value, "##0", 0, 0), 30, "E", 55)
            supImprimeLinha(sSection, "")

            sLinha = ""
            supImprimeLinha(sLinha, "")

            'LIMITAR MESES MEDIA
            sSection = Space(96)
            ' Only the value "S" prints SIM; any other value prints NÃO.
            supMontaLinha(sSection, "Limitar Meses Média ao Período: " & IIf(snpTipoMediaIncidencia("inAnoCalculo").Value = "S", "SIM", "NÃO"), 60, "E", 1)
            supImprimeLinha(sSection, "")

            'CORRECAO DE VALORES
            sSection = Space(96)
            supMontaLinha(sSection, "Considerar Correção de Valores: " & IIf(snpTipoMediaIncidencia("inCorrecao").Value = "S", "SIM", "NÃO"), 60, "E", 1)
            supImprimeLinha(sSection, "")

            'BASE INTEGRAL
            sSection = Space(96)
            ' SIM here only when inBaseIntegralMes holds "I".
            supMontaLinha(sSection, "Considerar Vlr.Integral do Mês como Média: " & IIf(snpTipoMediaIncidencia("inBaseIntegralMes").Value = "I", "SIM", "NÃO"), 60, "E", 1)
            supImprimeLinha(sSection, "")

            'ZERAR MEDIA
            sSection = Space(96)
            ' This reads the same inBaseIntegralMes column as the line above but tests for "S", so
            ' at most one of the two lines shows SIM.
            supMontaLinha(sSection, "Zerar Média Verba, se Vlr.Integral do Mês > 0, pois incide na Base: " & IIf(snpTipoMediaIncidencia("inBaseIntegralMes").Value = "S", "SIM", "NÃO"), 80, "E", 1)
            supImprimeLinha(sSection, "")

            'ZERAR MEDIA VERBA
            sSection = Space(96)
            supMontaLinha(sSection, "Zerar Média Verba, se Vlr.Integral do Mês = 0: " & IIf(snpTipoMediaIncidencia("inIgnoraMediaVerba").Value = "S", "SIM", "NÃO"), 60, "E", 1)
            supImprimeLinha(sSection, "")

            'TIPO MEDIA - MESES VERBA DA BASE
            sSection = Space(96)
            supMontaLinha(sSection, "Meses Média Verba: ", 19, "E", 1)
            ' The first matching flag decides which mode is printed, in this order: months that
            ' occurred, highest-value months (with their count at column 40), months worked
            ' without leave (stored as -1), and otherwise all months.
            If snpTipoMediaIncidencia("inMesesOcorrido").Value = "S" Then
                supMontaLinha(sSection, "Meses Ocorridos", 20, "E", 20)
            ElseIf snpTipoMediaIncidencia("inMaiorBase").Value = "S" Then
                supMontaLinha(sSection, "Meses Maior Valor", 20, "E", 20)
                supMontaLinha(sSection, "Número de Meses: " & Format6(snpTipoMediaIncidencia("nrMaiorBase").Value, "##0", 0, 0), 20, "E", 40)
            ElseIf snpTipoMediaIncidencia("inMesesTrabSemAfast").Value = -1 Then
                supMontaLinha(sSection, "Meses Trab. Sem afastamento", 28, "E", 20)
            Else
                supMontaLinha(sSection, "Todos os Meses", 20, "E", 20)
            End If
            supImprimeLinha(sSection, "")

            ' A row of 96 dashes separates one record's block from the next.
            sLinha = String6(96, "-")
            supImprimeLinha(sLinha, "")

            snpTipoMediaIncidencia.MoveNext()
        Loop

        Call Limpa_form()
        supFinalizaRelatorio(Nothing)

' Reached from the empty table, from a failed report start and from the normal end of the loop.
ImprimircDtReferencia:
        snpTipoMediaIncidencia.Close()

        Screen6.MousePointer = vbDefault

        ' Focus returns to the type code if it can be edited, otherwise to the month combo.
        If mskcdTipoMedia.Enabled Then
            Call supVoltaCampo(mskcdTipoMedia)
        Else
            Call supVoltaCampo(cboinMesInicioPeriodo)
        End If

        Exit Sub

TrataErro:

        supTrataErro(Err, Nothing)

    End Sub
    '-----------------------------------------------------
    Sub sbbButtonBar_Limpa()
        '-----------------------------------------------------

        On Error GoTo TrataErro

        ' Saving and deleting stay disabled until a record is loaded again.
        sbbButtonBar.Buttons("Grava").Enabled = False
        sbbButtonBar.Buttons("Exclui").Enabled = False

        Call Limpa_form()
        Call supVoltaCampo(mskcdTipoMedia)

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' Loads the lowest verba of the typed type code, falling back to a lower type when that type
    ''' has no rows.
    ''' </summary>
    Public Sub cmdPrimeiroVerba_Click()
        On Error GoTo TrataErro

        Dim nCodigoVerba As Short

        cmdPrimeiroVerba.Enabled = False
        Screen6.MousePointer = vbHourglass

        ' Val turns empty or non-numeric text into 0, so the query always has a number; top 1 with
        ' ascending cdVerba returns the smallest verba.
        glbSQL = "Select top 1 * from TipoMediaIncidencia where cdTipoMedia = " & Val(mskcdTipoMedia.Text) & " order by cdVerba"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma, snpTipoMediaIncidencia) Then
            supSMsgBox("Tabela Vazia", vbExclamation)
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If

        nCodigoVerba = CShort(Val(mskcdVerba.Text))
        If snpTipoMediaIncidencia.EOF Then
            ' Types below the current one, sorted descending, put the nearest lower type first
            ' with its lowest verba; for example, with current type 5 and rows for types 3 and 4,
            ' type 4 comes first.
            glbSQL = "Select * from TipoMediaIncidencia where cdTipoMedia < " & Val(mskcdTipoMedia.Text) & " order by cdTipoMedia DESC, cdVerba"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma, snpTipoMediaIncidencia) Then
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If
        End If

        If snpTipoMediaIncidencia.EOF Then
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If

        If Not snpTipoMediaIncidencia.EOF Then
            mskcdTipoMedia.Text = snpTipoMediaIncidencia("cdTipoMedia").Value
        End If

        mskcdVerba.Enabled = True
        lbldsVerba.Enabled = mskcdVerba.Enabled
        ' After focus goes to mskcdVerba, the TAB keystroke moves it on as if the user had tabbed
        ' out of the field.
        mskcdVerba.Text = snpTipoMediaIncidencia("cdVerba").Value
        Call supVoltaCampo(mskcdVerba)
        SendKeys("{TAB}", False)

        cmdPrimeiroVerba.Enabled = True
        Screen6.MousePointer = vbDefault

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    '-----------------------------------------------------
    Public Sub cmdProximoVerba_Click()
        '-----------------------------------------------------
        On Error GoTo TrataErro

        Dim nCodigoVerba As Short

        cmdProximoVerba.Enabled = False
        Screen6.MousePointer = vbHourglass

        ' Kept so the field can be rewritten with the old code when nothing further exists.
        nCodigoVerba = CShort(Val(mskcdVerba.Text))

        ' Finds the next higher verba within the same type.
        glbSQL = "Select * from TipoMediaIncidencia where cdTipoMedia = " & Val(mskcdTipoMedia.Text) & " and cdVerba > " & Val(mskcdVerba.Text) & " order by cdTipoMedia, cdVerba"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma, snpTipoMediaIncidencia) Then
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If

        If snpTipoMediaIncidencia.EOF Then
            ' Past the last verba of the type, the first row of the next higher type is taken; for
            ' example, type 2 verba 10 moves to type 3 with its lowest verba.
            glbSQL = "Select * from TipoMediaIncidencia where cdTipoMedia > " & Val(mskcdTipoMedia.Text) & " order by cdTipoMedia, cdVerba"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma, snpTipoMediaIncidencia) Then
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If
        End If

        If Not snpTipoMediaIncidencia.EOF Then
            mskcdTipoMedia.Text = snpTipoMediaIncidencia("cdTipoMedia").Value
        End If

        ' At the very end of the table the type is left unchanged and the verba text is rewritten
        ' from the saved code with the ### format.
        If snpTipoMediaIncidencia.EOF Then
            mskcdVerba.Text = Format6(nCodigoVerba, "###", 0, 0)
        Else
            mskcdVerba.Text = snpTipoMediaIncidencia("cdVerba").Value
            mskcdVerba.Enabled = True
            lbldsVerba.Enabled = mskcdVerba.Enabled
            Call supVoltaCampo(mskcdVerba)
            SendKeys("{TAB}", False)
        End If

        cmdProximoVerba.Enabled = True
        Screen6.MousePointer = vbDefault

        Exit Sub

TrataErro:

        supTrataErro(Err, Nothing)

    End Sub

    Public Sub cmdUltimoVerba_Click()
        On Error GoTo TrataErro

        Dim nCodigoVerba As Short

        cmdUltimoVerba.Enabled = False
        Screen6.MousePointer = vbHourglass

        ' Descending order with top 1 returns the highest verba of the current type.
        glbSQL = "Select top 1 * from TipoMediaIncidencia where cdTipoMedia = " & Val(mskcdTipoMedia.Text) & " order by cdVerba DESC"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma, snpTipoMediaIncidencia) Then
            supSMsgBox("Tabela Vazia", vbExclamation)
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If

        nCodigoVerba = CShort(Val(mskcdVerba.Text))

        ' With no rows for the type, the verba text is restored only when the saved code is
        ' positive; no other type is searched.
        If snpTipoMediaIncidencia.EOF Then
            If nCodigoVerba > 0 Then
                mskcdVerba.Text = CStr(nCodigoVerba)
            End If

            Screen6.MousePointer = vbDefault
            Exit Sub
        End If

        If Not snpTipoMediaIncidencia.EOF Then
            mskcdTipoMedia.Text = snpTipoMediaIncidencia("cdTipoMedia").Value
        End If

        mskcdVerba.Text = snpTipoMediaIncidencia("cdVerba").Value
        mskcdVerba.Enabled = True
        lbldsVerba.Enabled = mskcdVerba.Enabled
        Call supVoltaCampo(mskcdVerba)
        SendKeys("{TAB}", False)

        cmdUltimoVerba.Enabled = True
        Screen6.MousePointer = vbDefault

        Exit Sub

TrataErro:

        supTrataErro(Err, Nothing)

    End Sub
    Public Sub cmdVerbaAnterior_Click()
        On Error GoTo TrataErro

        Dim nCodigoVerba As Short

        cmdVerbaAnterior.Enabled = False
        Screen6.MousePointer = vbHourglass

        nCodigoVerba = CShort(Val(mskcdVerba.Text))

        ' Descending cdVerba makes the first row the nearest lower verba within the same type; for
        ' example, from verba 10 with rows 3 and 7, verba 7 is taken.
        glbSQL = "Select * from TipoMediaIncidencia where cdTipoMedia = " & Val(mskcdTipoMedia.Text) & " and cdVerba < " & Val(mskcdVerba.Text) & " order by cdTipoMedia, cdVerba DESC"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma, snpTipoMediaIncidencia) Then
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If

        ' When no lower verba exists in this type, the handler runs the lower-type query, closes
        ' snpTipoMediaIncidencia and returns, leaving both fields with their current codes.
        If snpTipoMediaIncidencia.EOF Then
            glbSQL = "Select * from TipoMediaIncidencia where cdTipoMedia < " & Val(mskcdTipoMedia.Text) & " order by cdTipoMedia DESC, cdVerba"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma) Then
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If

            snpTipoMediaIncidencia.Close()
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If

        If Not snpTipoMediaIncidencia.EOF Then
            mskcdTipoMedia.Text = snpTipoMediaIncidencia("cdTipoMedia").Value
        Else
            glbSQL = "Select * from TipoMediaIncidencia where cdTipoMedia = " & Val(mskcdTipoMedia.Text) & " and cdVerba > " & Val(mskcdVerba.Text) & " order by cdTipoMedia, cdVerba"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma, snpTipoMediaIncidencia) Then
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If
        End If

        ' Restores the saved code with the ### format when the recordset is empty; otherwise it
        ' loads the found verba and moves focus as the other handlers do.
        If snpTipoMediaIncidencia.EOF Then
            mskcdVerba.Text = Format6(nCodigoVerba, "###", 0, 0)
        Else
            mskcdVerba.Text = snpTipoMediaIncidencia("cdVerba").Value
            mskcdVerba.Enabled = True
            lbldsVerba.Enabled = mskcdVerba.Enabled
            Call supVoltaCampo(mskcdVerba)
            SendKeys("{TAB}", False)
        End If

        cmdVerbaAnterior.Enabled = True
        Screen6.MousePointer = vbDefault

        Exit Sub

TrataErro:

        supTrataErro(Err, Nothing)

    End Sub
End Class
