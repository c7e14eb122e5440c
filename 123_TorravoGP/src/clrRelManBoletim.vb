' Prints reports on how the system's variable registration fields are configured. Which reports
' print depends on three checkboxes on the form. Printing runs the field-tables report first, then
' the registration-types report, then the field report, which is followed by a field-layout
' report. Each report opens a snapshot recordset, checks that enough columns are defined, and
' fills the shared glbColunas slots row by row. Every report also shares the glbRelatorioCancelado
' flag and this class's loc* grouping fields, so the reports must run one after another, never
' interleaved.
Option Explicit On

Imports System.Windows.Forms
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6Methods
Public Class clrRelManBoletim

    Inherits SUControlador

    Private snpCampoBoletim As DAORecordset
    Private snpTipoCadastro As DAORecordset
    Private snpChavePlanta As DAORecordset
    Private snpTabelaCampo As DAORecordset
    Private snpPrefeitura As DAORecordset
    Private snpCampoFixo As DAORecordset
    Private snpLayOut As DAORecordset

    ''' <summary>
    ''' Header parameter passed to every supInicializaRelatorio call; sbbButtonBar_Imprime rebuilds
    ''' it before any report runs.
    ''' </summary>
    Private LocParametro As String = ""

    ''' <summary>
    ''' Set to -1 in Form_Load so that Form_Paint clears the form on the first paint only.
    ''' </summary>
    Private locPrimeiraVez As Short
    ''' <summary>
    ''' locsaltapagina is 0 until the first group header of a report is printed, then -1, so no page
    ''' break comes before the first group; locTipo holds the registration type of the current
    ''' group, starting at -1 so the first row always opens a group.
    ''' </summary>
    Private locsaltapagina, locTipo As Short
    Private locDescricao As New VB6FixedString(30)
    Private locCampo As New VB6FixedString(1)
    Private locDescricao1 As New VB6FixedString(20)
    ''' <summary>
    ''' Field number of the current group in impTabelasCampo; reset to -1 whenever the type changes.
    ''' </summary>
    Private locNrCB As Short
    ''' <summary>
    ''' Ficha name and quantity buffers hold one printed line of three ficha slots in
    ''' impTiposCadastro and are reloaded for the second line.
    ''' </summary>
    Private locFicha1 As New VB6FixedString(10)
    Private locFicha2 As New VB6FixedString(10)
    Private locFicha3 As New VB6FixedString(10)
    Private locQuant1 As New VB6FixedString(2)
    Private locQuant2 As New VB6FixedString(2)
    Private locQuant3 As New VB6FixedString(2)

    ''' <summary>
    ''' Enter flips the checkbox between 1 and 0, so the user can toggle it from the keyboard
    ''' without the mouse.
    ''' </summary>
    Public Overloads Sub chkCampoBoletim_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try
            If KeyCode = Keys.Return Then
                chkCampoBoletim.Value = If(chkCampoBoletim.Value = 1, 0, 1)
            End If

        Catch ex As Exception

            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Same Enter toggle as chkCampoBoletim_KeyDown, applied to the field-tables option.
    ''' </summary>
    Public Overloads Sub chkTabelasCampo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try
            If KeyCode = Keys.Return Then
                chkTabelasCampo.Value = If(chkTabelasCampo.Value = 1, 0, 1)
            End If

        Catch ex As Exception

            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Same Enter toggle, applied to the registration-types option.
    ''' </summary>
    Public Overloads Sub chkTiposCadastro_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try
            If KeyCode = Keys.Return Then
                chkTiposCadastro.Value = If(chkTiposCadastro.Value = 1, 0, 1)
            End If

        Catch ex As Exception

            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    Public Overloads Sub sbbButtonBar_Imprime()

        ' The error handler covers only the building of LocParametro. After On Error GoTo 0,
        ' errors raised inside the report routines are not caught here and propagate to the
        ' caller.
        On Error GoTo Deu_Erro

        ' The company name is upper-cased and wrapped in <@ @> before it goes to each report
        ' header.
        LocParametro = "<@" & UCase(glbNomeEmpresa) & "@>"

        On Error GoTo 0

        ' The order is fixed: field tables, then registration types, then fields with their
        ' layouts. Each report runs only if its box is checked.
        If chkTabelasCampo.Value Then
            Call impTabelasCampo()
        End If

        If chkTiposCadastro.Value Then
            Call impTiposCadastro()
        End If

        If chkCampoBoletim.Value Then
            Call impCampoBoletim()
        End If

        ' Resets the form after printing, so the checkboxes must be selected again for the next
        ' print.
        Call supLimpaForm(Form)

        Exit Sub

Deu_Erro:

        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Sub

    Public Overloads Sub sbbButtonBar_Limpa()

        Try
            ' Unchecks all three options and puts the focus back on the first checkbox.
            chkTiposCadastro.Value = 0
            chkTabelasCampo.Value = 0
            chkCampoBoletim.Value = 0

            Call supVoltaCampo(chkTiposCadastro)

        Catch ex As Exception

            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    Public Overloads Sub Form_Load()

        Try
            Call ajustaPropriedadesPadrao(Form)
            locPrimeiraVez = -1
        Catch ex As Exception

            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    Public Overloads Sub Form_Paint()

        Try
            ' Clearing waits for the first paint, not Form_Load, and the flag makes it happen
            ' once.
            If locPrimeiraVez = -1 Then
                locPrimeiraVez = 0
                Call supLimpaForm(Form)
            End If

        Catch ex As Exception

            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Prints report 190, one detail line per field, grouped by registration type with a header per
    ''' type. If that report is not cancelled, it then prints the layout report from the same table.
    ''' </summary>
    Private Sub impCampoBoletim()


        locsaltapagina = 0

        locTipo = -1

        ' The sort on type and then field number is required, because the grouping below detects a
        ' new type only when the value differs from the previous row.
        glbSQL = "SELECT * FROM VAR_CAMPOBOLETIM ORDER BY CDTIPOCADASTRO,NRCAMPOBOLETIM"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.daOpenSnapShot, glbPlataforma, snpCampoBoletim) = True Then

            If snpCampoBoletim.EOF Then

                snpCampoBoletim.Close()

                Call supSMsgBox("Não há Campo cadastrado!", vbExclamation)
                Exit Sub

            End If

            ' Empties the column array; supInicializaRelatorio is expected to fill it with the
            ' column definitions of the report.
            Call ReDimGlbColunas(0)

            If supInicializaRelatorio(190, LocParametro, Nothing) Then

                ' If the column upper bound is below 19, the report is marked cancelled and no
                ' rows are printed, but it is still finalized below.
                If UBoundGlbColunas < 19 Then

                    glbRelatorioCancelado = True

                    Call supSMsgBox("Falta definição da(s) coluna(s) do relatório!", vbExclamation)

                Else

                    Do While Not snpCampoBoletim.EOF

                        ' Example: types 1,1,2 print the header for type 1 and two detail lines,
                        ' then a form feed (Chr 12), then the header for type 2. Without the
                        ' locsaltapagina check, the first page would begin with a blank page
                        ' break.
                        If locTipo <> snpCampoBoletim("cdTipoCadastro").Value Then

                            If locsaltapagina = 0 Then
                                locsaltapagina = -1
                            Else
                                Call supImprimeLinha(Chr6(12), "  ")
                            End If

                            locDescricao.Value = ProcuraTipoCadastroVar(snpCampoBoletim("cdTipoCadastro").Value)
                            Call supImprimeLinha("Tabela - " & snpCampoBoletim("cdTipoCadastro").Value & " " & locDescricao.Value, "  ")

                            locTipo = CShort(snpCampoBoletim("cdTipoCadastro").Value)

                        End If

                        glbColunas(1).dsTexto = snpCampoBoletim("nrCampoBoletim").Value
                        glbColunas(3).dsTexto = snpCampoBoletim("dsLabelTela").Value
                        glbColunas(5).dsTexto = snpCampoBoletim("idObrigatorio").Value
                        glbColunas(7).dsTexto = snpCampoBoletim("idLog").Value
                        glbColunas(9).dsTexto = snpCampoBoletim("tpCampo").Value
                        glbColunas(13).dsTexto = snpCampoBoletim("vlTamanhoCampo").Value
                        glbColunas(17).dsTexto = snpCampoBoletim("vlMinimo").Value
                        glbColunas(19).dsTexto = snpCampoBoletim("vlMaximo").Value
                        glbColunas(21).dsTexto = snpCampoBoletim("nrSequenciaBoletim").Value

                        Call supMontaImprimeLinhaDetalhe()

                        ' Stops the loop as soon as the report is marked cancelled, which can
                        ' happen while lines are being printed.
                        If glbRelatorioCancelado Then Exit Do

                        Call snpCampoBoletim.MoveNext()

                    Loop

                End If

                Call supFinalizaRelatorio(Nothing)

                ' The layout report follows only when this report finished uncancelled. Because
                ' its recordset is a separate one, snpCampoBoletim stays open until after it runs.
                If Not glbRelatorioCancelado Then
                    Call impLayOuts()
                End If
            End If

            Call snpCampoBoletim.Close()

        End If

    End Sub

    ''' <summary>
    ''' Prints report 193 from the same field table, showing each field's type as a word, its size
    ''' and its decimals, with the same grouping and page breaks as impCampoBoletim. An empty table
    ''' just returns without a message.
    ''' </summary>
    Private Sub impLayOuts()

        locsaltapagina = 0

        locCampo.Value = "V"

        locTipo = -1

        glbSQL = "SELECT * FROM VAR_CAMPOBOLETIM ORDER BY CDTIPOCADASTRO,NRCAMPOBOLETIM"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.daOpenSnapShot, glbPlataforma, snpLayOut) = True Then

            If snpLayOut.EOF Then

                snpLayOut.Close()

                Exit Sub

            End If

            Call ReDimGlbColunas(0)

            If supInicializaRelatorio(193, LocParametro, Nothing) Then

                If UBoundGlbColunas < 9 Then

                    glbRelatorioCancelado = True

                    Call supSMsgBox("Falta definição da(s) coluna(s) do relatório!", vbExclamation)

                Else

                    Do While Not snpLayOut.EOF

                        If locTipo <> snpLayOut("cdTipoCadastro").Value Then

                            If locsaltapagina = 0 Then
                                locsaltapagina = -1
                            Else
                                Call supImprimeLinha(Chr6(12), "  ")
                            End If

                            locDescricao.Value = ProcuraTipoCadastroVar(snpLayOut("cdTipoCadastro").Value)
                            Call supImprimeLinha("Tabela - " & snpLayOut("cdTipoCadastro").Value & " " & locDescricao.Value, "  ")

                            locTipo = CShort(snpLayOut("cdTipoCadastro").Value)

                        End If

                        glbColunas(1).dsTexto = snpLayOut("nrCampoBoletim").Value
                        glbColunas(3).dsTexto = snpLayOut("dsLabelTela").Value

                        ' Only the codes N, A, V and D are translated. Any other code leaves
                        ' column 5 holding the text set by the previous row.
                        Select Case snpLayOut("tpCampo").Value

                            Case "N"
                                glbColunas(5).dsTexto = "Numérico"
                            Case "A"
                                glbColunas(5).dsTexto = "Alfa."
                            Case "V"
                                glbColunas(5).dsTexto = "Variável"
                            Case "D"
                                glbColunas(5).dsTexto = "Data"

                        End Select

                        glbColunas(7).dsTexto = snpLayOut("vlTamanhoCampo").Value
                        glbColunas(9).dsTexto = snpLayOut("vlDecimaisCampo").Value


                        Call supMontaImprimeLinhaDetalhe()

                        If glbRelatorioCancelado Then Exit Do

                        Call snpLayOut.MoveNext()

                    Loop

                End If

                Call supFinalizaRelatorio(Nothing)

            End If

            Call snpLayOut.Close()

        End If

    End Sub

    ''' <summary>
    ''' Prints report 191, the value tables of each field. It groups by registration type and,
    ''' within a type, by field number, printing the field number and description only on the first
    ''' row of each field.
    ''' </summary>
    Private Sub impTabelasCampo()

        locsaltapagina = 0

        locTipo = -1

        ' The sort on type, then field number, then table code keeps every field's rows together,
        ' which the two-level grouping relies on.
        glbSQL = "SELECT * FROM VAR_TABELADECAMPO ORDER BY CDTIPOCADASTRO,NRCAMPOBOLETIM,CDTABELACAMPO"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.daOpenSnapShot, glbPlataforma, snpTabelaCampo) = True Then

            If snpTabelaCampo.EOF Then

                snpTabelaCampo.Close()

                Call supSMsgBox("Não há Tabelas de Campo cadastradas!", vbExclamation)
                Exit Sub

            End If

            Call ReDimGlbColunas(0)

            If supInicializaRelatorio(191, LocParametro, Nothing) Then

                If UBoundGlbColunas < 7 Then

                    glbRelatorioCancelado = True

                    Call supSMsgBox("Falta definição da(s) coluna(s) do relatório!", vbExclamation)

                Else

                    Do While Not snpTabelaCampo.EOF

                        If locTipo <> snpTabelaCampo("cdTipoCadastro").Value Then

                            If locsaltapagina = 0 Then
                                locsaltapagina = -1
                            Else
                                Call supImprimeLinha(Chr6(12), "  ")
                            End If

                            locDescricao.Value = ProcuraTipoCadastroVar(snpTabelaCampo("cdTipoCadastro").Value)
                            Call supImprimeLinha("Tabela - " & snpTabelaCampo("cdTipoCadastro").Value & " " & locDescricao.Value, "  ")

                            locTipo = CShort(snpTabelaCampo("cdTipoCadastro").Value)

                            ' Forces the first field under a new type to print its number and
                            ' description, even if it has the same number as the last field of the
                            ' previous type.
                            locNrCB = -1

                        End If

                        ' Example: rows (type 1, field 5, A), (1, 5, B), (1, 6, C) print "5 desc
                        ' A", then "  B" with blank number and description, then "6 desc C".
                        If locNrCB <> snpTabelaCampo("nrCampoBoletim").Value Then
                            locDescricao1.Value = ProcuraCampo(snpTabelaCampo("cdTipoCadastro").Value, snpTabelaCampo("nrCampoBoletim").Value)
                            locNrCB = CShort(snpTabelaCampo("nrCampoBoletim").Value)
                            glbColunas(1).dsTexto = Format6(locNrCB, Nothing, 0, 0)
                            glbColunas(3).dsTexto = locDescricao1.Value
                        End If

                        glbColunas(5).dsTexto = snpTabelaCampo("cdTabelaCampo").Value
                        glbColunas(7).dsTexto = snpTabelaCampo("dsTabelaCampo").Value

                        Call supMontaImprimeLinhaDetalhe()

                        ' Blanking after each printed line stops the field number and description
                        ' from repeating on the following rows of the same field.
                        glbColunas(1).dsTexto = " "
                        glbColunas(3).dsTexto = " "

                        If glbRelatorioCancelado Then Exit Do

                        Call snpTabelaCampo.MoveNext()

                    Loop

                End If

                Call supFinalizaRelatorio(Nothing)

            End If

            Call snpTabelaCampo.Close()

        End If

    End Sub

    ''' <summary>
    ''' Prints report 192, one detail line per registration type. Under each detail line it prints
    ''' two pairs of heading and value lines for ficha slots 1–3 and 4–6, followed by a blank line.
    ''' </summary>
    Private Sub impTiposCadastro()


        glbSQL = "SELECT * FROM VAR_TIPOSDECADASTRO ORDER BY CDTIPOCADASTRO"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.daOpenSnapShot, glbPlataforma, snpTipoCadastro) = True Then

            If snpTipoCadastro.EOF Then

                snpTipoCadastro.Close()

                Call supSMsgBox("Não há Campos Fixos cadastrados!", vbExclamation)
                Exit Sub

            End If

            Call ReDimGlbColunas(0)

            If supInicializaRelatorio(192, LocParametro, Nothing) Then

                ' Column 4 is the highest slot written below, so an upper bound below 4 cancels
                ' the report.
                If UBoundGlbColunas < 4 Then

                    glbRelatorioCancelado = True

                    Call supSMsgBox("Falta definição da(s) coluna(s) do relatório!", vbExclamation)

                Else

                    Do While Not snpTipoCadastro.EOF

                        glbColunas(1).dsTexto = snpTipoCadastro("cdTipoCadastro").Value
                        glbColunas(3).dsTexto = snpTipoCadastro("dsTipoCadastro").Value
                        glbColunas(4).dsTexto = snpTipoCadastro("qtFichasInformacao").Value

                        Call supMontaImprimeLinhaDetalhe()


                        locFicha1.Value = snpTipoCadastro("nmficha1").Value
                        locQuant1.Value = snpTipoCadastro("qtCamposFicha1").Value
                        locFicha2.Value = snpTipoCadastro("nmficha2").Value
                        locQuant2.Value = snpTipoCadastro("qtCamposFicha2").Value
                        locFicha3.Value = snpTipoCadastro("nmficha3").Value
                        locQuant3.Value = snpTipoCadastro("qtCamposFicha3").Value

                        ' An unnamed ficha prints no quantity. On this first line the check covers
                        ' slots 2 and 3 only, so slot 1's quantity always prints.
                        If locFicha2.Value = "" Then
                            locQuant2.Value = ""
                        End If

                        If locFicha3.Value = "" Then
                            locQuant3.Value = ""
                        End If

                        Call supImprimeLinha("Ficha 1    Qt             Ficha 2    Qt             Ficha 3    Qt", "  ")
                        ' Each value line joins name, a space and quantity for each slot,
                        ' separated by a fixed run of spaces to line up under the heading above.
                        Call supImprimeLinha(locFicha1.Value & " " & locQuant1.Value & "             " & locFicha2.Value & " " & locQuant2.Value & "             " & locFicha3.Value & " " & locQuant3.Value, "  ")

                        locFicha1.Value = snpTipoCadastro("nmficha4").Value
                        locQuant1.Value = snpTipoCadastro("qtCamposFicha4").Value
                        locFicha2.Value = snpTipoCadastro("nmficha5").Value
                        locQuant2.Value = snpTipoCadastro("qtCamposFicha5").Value
                        locFicha3.Value = snpTipoCadastro("NMFICHA6").Value
                        locQuant3.Value = snpTipoCadastro("qtCamposFicha6").Value

                        ' For slots 4–6 the buffers are reused, and all three quantities are
                        ' blanked when their ficha name is empty.
                        If locFicha1.Value = "" Then
                            locQuant1.Value = ""
                        End If

                        If locFicha2.Value = "" Then
                            locQuant2.Value = ""
                        End If

                        If locFicha3.Value = "" Then
                            locQuant3.Value = ""
                        End If

                        Call supImprimeLinha("Ficha 4    Qt             Ficha 5    Qt             Ficha 6    Qt", "  ")
                        Call supImprimeLinha(locFicha1.Value & " " & locQuant1.Value & "             " & locFicha2.Value & " " & locQuant2.Value & "             " & locFicha3.Value & " " & locQuant3.Value, "  ")
                        Call supImprimeLinha(" ", "  ")

                        If glbRelatorioCancelado Then Exit Do

                        Call snpTipoCadastro.MoveNext()

                    Loop

                End If

                Call supFinalizaRelatorio(Nothing)

            End If

            Call snpTipoCadastro.Close()

        End If

    End Sub

    ''' <summary>
    ''' Hands the form to the base controller, which supplies Form and the shared helpers used
    ''' throughout.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' The checkboxes choose which reports sbbButtonBar_Imprime prints, and sbbButtonBar_Limpa
    ''' clears them.
    ''' </summary>
    Public WithEvents chkCampoBoletim As ISUCheckBox

    Public WithEvents chkTabelasCampo As ISUCheckBox

    Public WithEvents chkTiposCadastro As ISUCheckBox

    Public WithEvents sbbButtonBar As ISUButtonBar

End Class
