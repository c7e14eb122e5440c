' Lets the user choose which pay items feed the base calculations, holding the choices in arrays
' that back the grids. Leaving the "all items" checkbox rebuilds the provision/discount array.
' When it is checked, the array is built from every P, D or V item in Verba; otherwise it comes
' from the saved ManardVerbasProvDesc rows. Each loader appends one element per record and sizes
' the grid to the array's upper bound. The delete button clears the two tables in separate
' confirmed transactions, then clears and closes the form.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmMANADVerbasBase
    Inherits frmBase
    Private LocCdMatricula As String
    Dim locLen As Short
    ''' <summary>
    ''' The grid-backed arrays are indexed from 1 because grid row counts are set to their upper
    ''' bound, so element 0 is never shown as a row.
    ''' </summary>
    Private locVerbasBaseIRRF() As typQualquer
    Private locVerbasBaseINSS() As typQualquer
    Private locVerbasBaseTerceiros() As typQualquer
    ''' <summary>
    ''' Each element holds campo1 the item code, campo2 its description, campo3 its category, campo4
    ''' the participation flag, and campo5 and campo6 the IRRF and PS base flags.
    ''' </summary>
    Private locProvDesc() As typQualquer
    Dim snpWk As DAORecordset
    Dim snpWkVerbas As DAORecordset
    Private snpwk2 As DAORecordset
    Dim locTipoBase As Short
    Private locTabItens() As String
    ''' <summary>
    ''' Record counter used only for the "n of total" progress text.
    ''' </summary>
    Private locContador As Double

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer


    ''' <summary>
    ''' Fills locProvDesc from the Verba catalogue rather than the saved configuration, giving
    ''' default flags to each item.
    ''' </summary>
    Private Sub CarregaTodasVerbas()

        ' Delete and save availability follow the user's permissions each time the list is
        ' reloaded.
        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        locContador = 0

        Call modComum.InstanciaProgressoCria("", 1, False, "Carregando Todas Verbas", "", " ", " ", False)
        glbSQL = "SELECT CdVerba, DsAbreviada, DsVerba, TpCategoria, tpVerba FROM Verba"
        glbSQL = glbSQL & " WHERE "
        glbSQL = glbSQL & " ("
        ' Only categories P, D and V are loaded, each literal passed through supDuplicaAspas
        ' before being quoted.
        glbSQL = glbSQL & " TpCategoria =""" & supDuplicaAspas("P") & """"
        glbSQL = glbSQL & " Or TpCategoria =""" & supDuplicaAspas("D") & """"
        glbSQL = glbSQL & " Or TpCategoria =""" & supDuplicaAspas("V") & """"
        glbSQL = glbSQL & " )"
        glbSQL = glbSQL & " Order By CdVerba"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.I0, glbPlataforma, snpWkVerbas) Then Exit Sub

        If snpWkVerbas.EOF = False Then
            Do While Not snpWkVerbas.EOF
                locContador = locContador + 1
                Call modComum.InstanciaProgressoAtualiza("Aguarde... ", "Carregando Todas Verbas ", locContador & " de " & snpWkVerbas.RecordCount, "", 0)
                DoEvents6()

                ' Grows the array by one so the new record lands at the new upper bound, e.g. from
                ' 0 to 1 for the first record, which becomes grid row 1.
                ReDim Preserve locProvDesc(UBound6(locProvDesc, 1) + 1)
                locProvDesc(UBound6(locProvDesc, 1)).campo1 = snpWkVerbas!cdverba.Value
                locProvDesc(UBound6(locProvDesc, 1)).campo2 = modComum.Procuraverba(snpWkVerbas!cdverba.Value, " ")
                locProvDesc(UBound6(locProvDesc, 1)).campo3 = snpWkVerbas!TpCategoria.Value
                ' Only P items default to participating ("S"); D and V items start as "N".
                If snpWkVerbas!TpCategoria.Value = "P" Then
                    locProvDesc(UBound6(locProvDesc, 1)).campo4 = "S"
                Else
                    locProvDesc(UBound6(locProvDesc, 1)).campo4 = "N"
                End If
                ' The base flags start empty, so nothing is marked as an IRRF or PS base until the
                ' user sets it.
                locProvDesc(UBound6(locProvDesc, 1)).campo5 = ""
                locProvDesc(UBound6(locProvDesc, 1)).campo6 = ""


                ' Keeping the row count equal to the upper bound lets the grid show the new
                ' element and select it while loading.
                trgProvDesc.Rows = UBound6(locProvDesc, 1)
                trgProvDesc.RowIndex = UBound6(locProvDesc, 1)

                snpWkVerbas.MoveNext()
            Loop
            trgProvDesc.Rows = UBound6(locProvDesc, 1)
            trgProvDesc.Refresh(0)
            supTGPosicionaUltimaLinha(trgProvDesc)
        Else
            ' An empty result still leaves the grid with an editable row through
            ' IncluiNovaLinhaProvDesc.
            IncluiNovaLinhaProvDesc()
            supTGPosicionaUltimaLinha(trgProvDesc)
        End If
        snpWkVerbas.Close()
        Call modComum.InstanciaProgressoDestroi()
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

    ''' <summary>
    ''' Removes the selected row from the third-party base array by shifting every later element
    ''' down one slot and then shrinking the array.
    ''' </summary>
    Private Sub excluilinhaTerceiros()
        Dim i As Short

        If trgVerbasBaseTerceiros.RowIndex > 0 Then
            ' For example, with 4 rows and row 2 selected, elements 3 and 4 move to slots 2 and 3,
            ' and the array shrinks to upper bound 3.
            For i = trgVerbasBaseTerceiros.RowIndex + 1 To trgVerbasBaseTerceiros.Rows
                locVerbasBaseTerceiros(i - 1).campo1 = locVerbasBaseTerceiros(i).campo1
                locVerbasBaseTerceiros(i - 1).campo2 = locVerbasBaseTerceiros(i).campo2
                locVerbasBaseTerceiros(i - 1).campo3 = locVerbasBaseTerceiros(i).campo3
            Next
            ReDim Preserve locVerbasBaseTerceiros(UBound6(locVerbasBaseTerceiros, 1) - 1)
            If UBound6(locVerbasBaseTerceiros, 1) = 0 Then
            Else
                trgVerbasBaseTerceiros.Rows = UBound6(locVerbasBaseTerceiros, 1)
                trgVerbasBaseTerceiros.Refresh(0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The checkbox chooses the source. Checked means the full catalogue with default flags;
    ''' unchecked means the stored configuration with its saved flags.
    ''' </summary>
    Private Sub chkTodasVerbas_Leave() Handles chkTodasVerbas.Leave

        On Error GoTo PERG_ERR
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        If CType(chkTodasVerbas, VB6CheckBox).Value <> 0 Then
            inicializaArray()

            CarregaTodasVerbas()
        Else
            inicializaArray()

            glbSQL = "SELECT * FROM ManardVerbasProvDesc"
            glbSQL = glbSQL & " ORDER BY cdVerbaManard "

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.I0, glbPlataforma, snpWkVerbas) Then Exit Sub

            If snpWkVerbas.EOF = False Then
                Do While Not snpWkVerbas.EOF

                    ReDim Preserve locProvDesc(UBound6(locProvDesc, 1) + 1)
                    locProvDesc(UBound6(locProvDesc, 1)).campo1 = snpWkVerbas!cdVerbaManard.Value
                    locProvDesc(UBound6(locProvDesc, 1)).campo2 = modComum.Procuraverba(snpWkVerbas!cdVerbaManard.Value, " ")
                    ' The category is looked up with the "C" option instead of being read from the
                    ' table, which holds only the code and flags.
                    locProvDesc(UBound6(locProvDesc, 1)).campo3 = modComum.Procuraverba(snpWkVerbas!cdVerbaManard.Value, "C")
                    locProvDesc(UBound6(locProvDesc, 1)).campo4 = snpWkVerbas!inParticipa.Value
                    locProvDesc(UBound6(locProvDesc, 1)).campo5 = snpWkVerbas!inBaseIRRF.Value
                    locProvDesc(UBound6(locProvDesc, 1)).campo6 = snpWkVerbas!inBasePS.Value


                    trgProvDesc.Rows = UBound6(locProvDesc, 1)
                    trgProvDesc.RowIndex = UBound6(locProvDesc, 1)

                    snpWkVerbas.MoveNext()
                Loop
                trgProvDesc.Rows = UBound6(locProvDesc, 1)
                trgProvDesc.Refresh(0)
                supTGPosicionaUltimaLinha(trgProvDesc)
            Else
                IncluiNovaLinhaProvDesc()
                supTGPosicionaUltimaLinha(trgProvDesc)
            End If
            snpWkVerbas.Close()
        End If
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
PERG_ERR:
        supTrataErro(Err(), Nothing)

        Exit Sub
    End Sub

    ''' <summary>
    ''' Saving is switched off while the form is closing.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        On Error GoTo FORM_QueryUnload_Error
        sbbButtonBar.ButtonEnabled("Grava") = False

        Exit Sub

FORM_QueryUnload_Error:
        supTrataErro(Err(), Nothing)

    End Sub

    ''' <summary>
    ''' Runs two independent deletions, each confirmed on its own. Declining the first still offers
    ''' the second.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        On Error GoTo Erro
        If supFMsgBox("Excluir as Verbas Base de Todas as Guias, Confirma exclusão?", vbYesNo + vbQuestion, 0) <> vbYes Then GoTo Passo2

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' Without authorization the routine stops before any deletion.
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault : Exit Sub

        supBeginTrans()
        glbSQL = "DELETE from ManardVerbasBase"
        ' If the first delete fails it is rolled back, and the routine jumps straight to clearing
        ' and closing, skipping the second deletion.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.MD, glbPlataforma) Then
            supRollback()
            GoTo Saida
        End If
        supCommitTrans()
Passo2:
        ' Declining here leaves the form open and its contents untouched.
        If supFMsgBox("Serão excluídos todos da grid Verbas/Processo , Confirma exclusão?", vbYesNo + vbQuestion, 0) <> vbYes Then GoTo Fim
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        supBeginTrans()
        glbSQL = "DELETE from ManardVerbasProvDesc"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.MD, glbPlataforma) Then
            supRollback()
        Else
            supCommitTrans()
        End If
        ' Whether the second delete commits or rolls back, the form is cleared, saving is disabled
        ' and the form is closed.
        GoTo Saida
Saida:
        Limpa_form()
        sbbButtonBar.ButtonEnabled("Grava") = False
        supFechaForm()
Fim:
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
Erro:
        ' A result of 1 retries the statement that failed, 2 clears the form, and any other value
        ' just leaves the routine.
        Select Case supVerificaErro(Err())
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
            Case Else
        End Select
        Exit Sub
    End Sub

End Class
