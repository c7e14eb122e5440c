' Runs a screen that collects registration and contract pairs in a grid and prepares values for a
' termination report. Grid cells are read from and written to the locEmissao array. Each new value
' is checked against lookup routines and dialogs, which receive their input and return their
' answers through shared globals such as glbCdMatricula, glbSqContrato and GlbDarExitSub, so
' callers clear these globals before each lookup and read them right after. PreparaVariaveis fills
' the module fields from the current SnpRelatorio row and the HistoricoRescisao table.
' TabelaTempCria and TabelaTempDestroi create and drop a work table whose name comes from
' locNomeTabela.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports SULibrary
Imports GPDominio
Imports GPDao
Imports LayoutsESocial
Imports GPImpRescisao


Partial Public Class clrEmissaoRescisao
    Inherits SULibrary.SUControlador
    ''' <summary>
    ''' Holds the employee selection criteria; in this part only its dtAte value is read, in
    ''' PreparaVariaveis, to build the form date.
    ''' </summary>
    Private dadosSelecaoFuncionario As New Seleciona

    Dim LocMascara As String = ""
    Dim locdtRescisao As String = ""
    Dim LocDtAdmissao As String = ""
    Dim LoccdMatricula As String = ""
    Dim LocNmCidade As String = ""
    Dim locUF As String = ""
    Dim locNmBairroFilial As String = ""
    Dim locDsEnderecoFilial As String = ""
    Dim locCdCepFilial As String = ""
    Dim locdtFichaRescisao As String = ""
    Dim LocNmEmpresa As String = ""
    Dim locTeste As String = ""
    Dim locNrContaFgts As String = ""
    ''' <summary>
    ''' The fields below marked VB6FixedString are declared with fixed widths (150, 29, 30 and so
    ''' on); the others are ordinary strings that start empty.
    ''' </summary>
    Dim locobs As New VBLibrary.VB6FixedString(150)
    Dim LocnmBanco As New VBLibrary.VB6FixedString(29)
    Dim locNmAgencia As New VBLibrary.VB6FixedString(30)
    Dim locMensagem As String = ""
    Dim locTpPagto As String = ""
    Dim locDsMotivo As String = ""
    Dim LocCdSaqueFgts As String = ""
    Dim LocCGC As New VBLibrary.VB6FixedString(36)
    Dim locDgAgencia As String = ""
    Dim locComplemento As New VBLibrary.VB6FixedString(8)
    Dim locValor As New VBLibrary.VB6FixedString(14)
    Dim locCabecalho As New VBLibrary.VB6FixedString(200)
    Dim locdsverba As New VBLibrary.VB6FixedString(36)
    Dim locnmImpressoraPadrao As String = ""
    Dim locLinha As String = ""
    Dim LocDsEnderecoPessoa As String = ""
    Dim LocSgUfPessoa As String = ""
    Dim LocDsCidadePessoa As String = ""
    Dim LocDsBairroPessoa As String = ""
    Dim LocCdMovimentacaoFgts As String = ""

    ' Data Retificação
    Dim LocInRetificacao As New VBLibrary.VB6FixedString(1)
    Dim LocDtEmissaoTermo As String = ""
    Dim locNomeTabela As String = ""
    Dim LocDsTexto As String = "" ' Texto

    ''' <summary>
    ''' When the copies field is empty on entry it defaults to one copy, so the user can accept it
    ''' without typing.
    ''' </summary>
    Sub mskNrVias_Enter()
        Try
            If mskNrVias.Text = "" Then
                mskNrVias.Text = "1"
            End If
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub


    Sub mskNrVias_Leave()
        Try
            If supValidaCampo(mskNrVias) = False Then
                Exit Sub
            End If


            ' Only models whose ItemData is 0, 1 or 5 have supCampoPreenchido applied to the
            ' copies field; other models skip this step once general validation passes.
            If CmbModelo.ItemData(CmbModelo.ListIndex) = 0 Or CmbModelo.ItemData(CmbModelo.ListIndex) = 1 Or CmbModelo.ItemData(CmbModelo.ListIndex) = 5 Then
                supCampoPreenchido(mskNrVias)
            End If
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the row SnpRelatorio is positioned on, so that recordset must already be open and on a
    ''' valid row before this is called.
    ''' </summary>
    Private Sub PreparaVariaveis()
        LoccdMatricula = SnpRelatorio("cdMatricula").Value
        '------------------------------------------------------------------------------------------------------------------------
        '   Valores para o cabeçalho
        '------------------------------------------------------------------------------------------------------------------------
        locSqcontrato = SnpRelatorio("Sqcontrato").Value

        ' Salva data de término em Rescisão
        locDtTermoRescisao = SnpRelatorio("dtRescisao").Value

        'Data de Emissão do Termo
        If Not IsNull(SnpRelatorio("dtRescisao").Value) Then
            LocDtEmissaoTermo = SnpRelatorio("dtRescisao").Value
        End If

        ' Looks for a history record for the same registration and contract; if one exists, its
        ' term, emission and termination dates take priority over the report row values.
        glbSQL = "Select * from HistoricoRescisao"
        glbSQL = glbSQL & " Where cdMatricula = " & SnpRelatorio("cdMatricula").Value
        glbSQL = glbSQL & " and sqContrato = " & SnpRelatorio("Sqcontrato").Value
        ' If the query cannot be opened, the method returns at once, leaving locTpCalculo and
        ' locdtFichaRescisao with whatever values they held before.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbSQLSnapshot, glbPlataforma) Then
            Exit Sub
        End If
        ' Trata se tem histórico
        If Not glbSnapShot.EOF Then
            ' Pega dt movimentação no histórico
            locDtTermoRescisao = glbSnapShot("dtTermoRescisao").Value

            '------------------------------------------------------------------------------------------------------------------
            'Pegar data e emissao do termo na Retificação
            '------------------------------------------------------------------------------------------------------------------
            LocDtEmissaoTermo = glbSnapShot("DtEmissaoTermo").Value
            locdtRescisao = glbSnapShot("dtRescisao").Value
        End If
        ' Closes the shared glbSnapShot so later queries can reuse it.
        glbSnapShot.Close()

        '------------------------------------------------------------------------------------------------------------------------
        Select Case CboTipoCalculo.Text
            ' Only the exact text "Rescisão" gives calculation type 1; any other text, including
            ' an empty box, gives type 2.
            Case "Rescisão"
                locTpCalculo = 1
            Case Else
                locTpCalculo = 2
        End Select


        ' With an end date in the selection, the form date becomes the first day of that month and
        ' year; without one, it falls back to the global reference date formatted as
        ' day/month/year.
        If dadosSelecaoFuncionario.dtAte <> "" Then
            locdtFichaRescisao = "01/" & VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)
        Else
            locdtFichaRescisao = VBLibrary.VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
        End If

    End Sub


    ''' <summary>
    ''' Returns -1 when either statement is reported as failed and 0 once both the table and its
    ''' index have been created.
    ''' </summary>
    Private Function TabelaTempCria() As Short
        TabelaTempCria = -1
        On Error GoTo erro

        ' The table name comes from locNomeTabela, which must be set before this call;
        ' TabelaTempDestroi uses the same name to drop it.
        glbSQL = "CREATE TABLE [dbo].[" & locNomeTabela & "] ("
        glbSQL = glbSQL & "[cdMatricula] [int] NOT NULL, "
        glbSQL = glbSQL & "[sqContrato] [smallint] NOT NULL, "
        glbSQL = glbSQL & "[nmFuncionario] [varchar] (100) NOT NULL,"
        glbSQL = glbSQL & "[dsSituacao] [varchar] (50) NOT NULL,"
        glbSQL = glbSQL & "[dscor] [varchar] (50) NOT NULL)"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbSQLExecute, glbPlataforma) Then
            Exit Function
        End If
        ' The index covers the same pair of columns (cdMatricula, sqContrato) that identifies a
        ' grid row.
        glbSQL = "CREATE INDEX PrimaryKey" & locNomeTabela & " ON " & locNomeTabela & " (cdMatricula,sqContrato) WITH PRIMARY"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbSQLExecute, glbPlataforma) Then
            Exit Function
        End If
        TabelaTempCria = 0
        Exit Function
erro:
        TabelaTempCria = 0
        Resume Next
    End Function

    ''' <summary>
    ''' The result of the drop is not checked further; the method ends the same way whether or not
    ''' supCreateRecordset succeeds.
    ''' </summary>
    Private Sub TabelaTempDestroi()
        glbSQL = "Drop Table " & locNomeTabela
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbSQLExecute, glbPlataforma) Then
            Exit Sub
        End If
    End Sub


    Sub trgMatricula_CellChange()
        Try
            supTGCellChange(trgmatricula)
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
    ''' <summary>
    ''' Sends focus back to the registration column whenever the clicked column depends on data not
    ''' yet entered: the name column always, the contract column when the registration is empty, and
    ''' the pension and note columns when either registration or contract is empty.
    ''' </summary>
    Public Sub trgmatricula_Click()
        Try
            Select Case trgmatricula.ColumnIndex
                Case 2
                    If locEmissao(trgmatricula.RowIndex).cdMatricula = "" Then
                        trgmatricula.ColumnIndex = 1
                    End If
                Case 3
                    trgmatricula.ColumnIndex = 1

                Case 4
                    If locEmissao(trgmatricula.RowIndex).cdMatricula = "" Or locEmissao(trgmatricula.RowIndex).Sqcontrato = "" Then
                        trgmatricula.ColumnIndex = 1
                    End If
                Case 5
                    If locEmissao(trgmatricula.RowIndex).cdMatricula = "" Or locEmissao(trgmatricula.RowIndex).Sqcontrato = "" Then
                        trgmatricula.ColumnIndex = 1
                    End If
            End Select
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Sub trgMatricula_ButtonClick()
        Try
            Select Case trgmatricula.ColumnIndex
                ' The globals are cleared before the lookup dialog opens so that values left by an
                ' earlier lookup cannot be taken as the user's choice.
                Case 1
                    '----------------------------------------------------------------------------------------------------------------------
                    '   Matricula
                    '----------------------------------------------------------------------------------------------------------------------
                    glbCdMatricula = ""
                    glbSqContrato = 0
                    GlbDarExitSub = ""
                    glbnmFuncionario = ""
                    Call Objeto_cmdBotaoConsultaMatricula(Me.Form, False, "Grid")
                    glbItemSelect = glbCdMatricula

                    ' The row is updated only if the dialog returned a registration and did not
                    ' signal an exit through GlbDarExitSub; for example, 1234567 is stored as
                    ' "123456-7".
                    If glbCdMatricula <> vbNullString And GlbDarExitSub = vbNullString Then
                        locEmissao(trgmatricula.RowIndex).cdMatricula = VBLibrary.VB6Methods.Format6(glbCdMatricula, "######-#", 0, 0)
                        locEmissao(trgmatricula.RowIndex).Sqcontrato = CStr(glbSqContrato)
                        locEmissao(trgmatricula.RowIndex).nmFuncionario = glbnmFuncionario
                        ' The simulated Tab moves the grid to the next column, the contract cell.
                        SendKeys("{TAB}", False)
                        trgmatricula.Refresh(0)

                    End If
                Case 2
                    '----------------------------------------------------------------------------------------------------------------------
                    '   Contrato
                    '----------------------------------------------------------------------------------------------------------------------
                    If InStr(locEmissao(trgmatricula.RowIndex).cdMatricula, "-") Then
                        ' Removes the mask's hyphen: "123456-7" (length 8) gives Mid(1,6) "123456"
                        ' plus Mid(8,1) "7", which is "1234567".
                        glbCdMatricula = Mid(locEmissao(trgmatricula.RowIndex).cdMatricula, 1, VBLibrary.VB6Methods.Len6(locEmissao(trgmatricula.RowIndex).cdMatricula) - 2) _
                          & Mid(locEmissao(trgmatricula.RowIndex).cdMatricula, VBLibrary.VB6Methods.Len6(locEmissao(trgmatricula.RowIndex).cdMatricula), 1)
                    Else
                        glbCdMatricula = locEmissao(trgmatricula.RowIndex).cdMatricula
                    End If

                    glbSqContrato = 0
                    GlbDarExitSub = ""
                    Call Objeto_Relacionar_Contratos_Da_Matrícula(Me.Form)
                    glbItemSelect = glbCdMatricula

                    ' When the contract dialog was not cancelled, the chosen number is typed into
                    ' the cell with SendKeys, so it passes through CellValidate like a value the
                    ' user typed.
                    If GlbDarExitSub = vbNullString Then
                        SendKeys(CStr(glbSqContrato), False)
                        glbItemSelect = VBLibrary.VB6VariantMethods.Null6
                    End If
                    SendKeys("{TAB}", False)
                    trgmatricula.Refresh(0)
            End Select
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
    ''' <summary>
    ''' Supplies the display text for each cell from locEmissao; names and notes are trimmed, and
    ''' any column outside 1 to 5 leaves Value as the grid passed it.
    ''' </summary>
    Sub trgMatricula_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgmatricula.Fetch
        Try
            Select Case col
                Case 1
                    Value = locEmissao(Row).cdMatricula

                Case 2
                    Value = locEmissao(Row).Sqcontrato

                Case 3
                    Value = Trim(locEmissao(Row).nmFuncionario)

                Case 4
                    Value = locEmissao(Row).PcPensaoAlimenticia
                Case 5
                    Value = Trim(locEmissao(Row).DsObservacao)

            End Select
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Sub trgMatricula_Enter()
        Try
            supTGGotFocus(trgmatricula)
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Adding and removing grid rows is delegated to IncluiNovaLinha and excluilinha, which keep
    ''' locEmissao in step with the grid.
    ''' </summary>
    Sub trgMatricula_RowInsert(ByVal Row As Integer)
        Try
            Call IncluiNovaLinha()
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
    Sub trgMatricula_RowDelete(ByVal Row As Integer)
        Try
            Call excluilinha()
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
    Sub trgMatricula_Leave()
        Try
            If supValidaCampo(trgmatricula) = False Then
                Exit Sub
            End If
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
    ''' <summary>
    ''' Validates and stores each edited cell; setting Cancel to True rejects the value and keeps
    ''' the user in the cell.
    ''' </summary>
    Sub trgMatricula_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgmatricula.CellValidate
        Dim locSq As Short
        Dim LocNome As String = ""
        Try
            ' Clearing the contract here means the test after ProcuraPessoa sees a nonzero value
            ' only if that lookup set one.
            glbSqContrato = 0

            Select Case col
                Case 1
                    '-----------------------------------------------------------------------------------------------------------------------
                    '   Matricula
                    '-----------------------------------------------------------------------------------------------------------------------
                    If Value = "" Then
                        ' An empty registration on a row below the array's upper bound deletes the
                        ' row; on the last row the empty value is accepted and nothing changes.
                        If Row < VBLibrary.VB6ArrayMethods.UBound6(locEmissao, 1) Then
                            Cancel = False
                            excluilinha()
                            Exit Sub
                        Else
                            Exit Select
                        End If
                    End If
                    If InStr(Value, "-") Then
                        LoccdMatricula = Mid(Value, 1, VBLibrary.VB6Methods.Len6(Value) - 2) & Mid(Value, VBLibrary.VB6Methods.Len6(Value), 1)
                    Else
                        LoccdMatricula = Value
                    End If

                    ' An empty name from ProcuraPessoa means the registration does not exist, and
                    ' the cell is rejected.
                    LocNome = ProcuraPessoa(LoccdMatricula)
                    If LocNome <> vbNullString Then
                        locEmissao(Row).nmFuncionario = LocNome
                        locEmissao(Row).cdMatricula = VBLibrary.VB6Methods.Format6(LoccdMatricula, "######-#", 0, 0)

                        If glbSqContrato = 0 Then
                            glbCdMatricula = LoccdMatricula
                            GlbDarExitSub = ""

                            ' When GlbQtdMat reports more than one contract, the user picks one in
                            ' a dialog; otherwise GlbSeq is used directly as the contract number.
                            If GlbQtdMat > 1 Then
                                Call Objeto_Relacionar_Contratos_Da_Matrícula(Me.Form)
                            Else
                                glbSqContrato = GlbSeq
                            End If


                            If GlbDarExitSub = vbNullString Then
                                locSqcontrato = glbSqContrato
                                GlbDarExitSub = ""
                                ' Ler_e_Consistir_Funcionario reports a problem through a
                                ' non-empty GlbDarExitSub, and the text shown for it comes from
                                ' locMensagem.
                                Call Ler_e_Consistir_Funcionario()

                                If GlbDarExitSub = vbNullString Then

                                    locEmissao(Row).Sqcontrato = CStr(glbSqContrato)
                                    ' Typing the contract number into the next cell makes it go
                                    ' through the column 2 validation, including the duplicate
                                    ' check.
                                    SendKeys(CStr(glbSqContrato), False)
                                Else
                                    supSMsgBox(locMensagem, vbExclamation)
                                    Cancel = True
                                    Exit Sub
                                End If
                            End If
                        End If

                        ' Clears the globals after a registration edit so the next lookup starts
                        ' clean.
                        glbCdMatricula = ""
                        glbSqContrato = 0
                    Else
                        supSMsgBox("Matrícula não cadastrada.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                Case 2
                    '----------------------------------------------------------------------------------------------------------------------
                    '   Contrato
                    '----------------------------------------------------------------------------------------------------------------------
                    If Value <> vbNullString Then
                        If InStr(locEmissao(Row).cdMatricula, "-") Then
                            glbCdMatricula = Mid(locEmissao(Row).cdMatricula, 1, VBLibrary.VB6Methods.Len6(locEmissao(Row).cdMatricula) - 2) _
                            & Mid(locEmissao(Row).cdMatricula, VBLibrary.VB6Methods.Len6(locEmissao(Row).cdMatricula), 1)

                        Else
                            glbCdMatricula = locEmissao(Row).cdMatricula
                        End If

                        LoccdMatricula = glbCdMatricula
                        glbCdMatricula = LoccdMatricula
                        ' CShort turns the typed contract into a number, so "03" is looked up as
                        ' "3"; text that is not numeric raises an error that ends in supTrataErro.
                        If ProcuraFuncionario(LoccdMatricula, CStr(CShort(Value))) <> vbNullString Then
                            locSqcontrato = CShort(Value)
                            glbSqContrato = locSqcontrato
                            GlbDarExitSub = ""

                            Call Ler_e_Consistir_Funcionario()

                            If GlbDarExitSub <> vbNullString Then
                                supSMsgBox(locMensagem, vbExclamation)
                                Cancel = True
                                Value = ""
                                locEmissao(Row).Sqcontrato = Value
                                Exit Sub
                            Else
                                ' Rejects a registration and contract pair already entered on
                                ' another row; Str6 puts a leading space before positive numbers,
                                ' so Trim is needed to match the stored text, for example " 3"
                                ' becomes "3".
                                For locSq = 1 To VBLibrary.VB6ArrayMethods.UBound6(locEmissao, 1)
                                    If locEmissao(locSq).cdMatricula = locEmissao(Row).cdMatricula And locEmissao(locSq).Sqcontrato = Trim(VBLibrary.VB6Methods.Str6(CShort(Value))) And locSq <> Row Then
                                        supSMsgBox("Matrícula/Contrato já informado.", vbExclamation)
                                        Cancel = True
                                        Value = ""
                                        locEmissao(Row).Sqcontrato = Value
                                        Exit Sub
                                    End If
                                Next
                            End If

                        Else

                            supSMsgBox("Matrícula/Contrato não cadastrado.", vbExclamation)
                            Cancel = True
                            Value = ""
                            locEmissao(Row).Sqcontrato = Value
                            Exit Sub
                        End If

                        ' The contract is stored exactly as typed once every check has passed.
                        locSqcontrato = glbSqContrato
                        locEmissao(Row).Sqcontrato = Value

                    End If
                Case 3
                    '----------------------------------------------------------------------------------------------------------------------
                    '   Nome
                    '----------------------------------------------------------------------------------------------------------------------
                    locEmissao(Row).nmFuncionario = Value

                Case 4
                    '----------------------------------------------------------------------------------------------------------------------
                    '   Pensão Alimenticia
                    '----------------------------------------------------------------------------------------------------------------------
                    If Value <> vbNullString Then
                        ' Empty input is ignored, so clearing a pension or note cell keeps its
                        ' previous value.
                        locEmissao(Row).PcPensaoAlimenticia = Value
                    End If
                    '----------------------------------------------------------------------------------------------------------------------
                    '   Observação
                    '----------------------------------------------------------------------------------------------------------------------
                Case 5
                    If Value <> vbNullString Then
                        locEmissao(Row).DsObservacao = Value
                    End If


            End Select
            ' Redraws the row so the grid shows the values now held in locEmissao, including a
            ' name filled in by a lookup.
            trgmatricula.Refresh(0)
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Hands the owning form to SUControlador, which the control and helper calls in this class
    ''' depend on.
    ''' </summary>
    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

End Class
