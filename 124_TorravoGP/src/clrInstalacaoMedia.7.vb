' Event handlers and helpers for a form controller that configures media for payroll items
' (verbas). Leaving the item code field validates the code and calls Leitura. It then enables
' option checkboxes according to the selected media type and to whether item 2200 links to this
' item in VinculoEmpregaticioVerba. The private helpers query or reload TipoMediaIncidencia and
' work on the shared arrays arrayVerbaSequencia and arrayVerbaApontador. They parse each item's
' formula text to place its calculation order (SqCalculo) after every item it references, and they
' rewrite formula terms coded 91 to 95. Any change to that order sets the shared locAtualizar
' flag.
Option Strict Off
Option Explicit On

Imports SULibrary

Partial Public Class clrInstalacaoMedia
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Checked in mskCdVerba_Leave: when focus moves to this button, the item code is not
    ''' validated.
    ''' </summary>
    Public WithEvents cmdConsultaVerba As SUControls.ISUCommandButton

    ''' <summary>
    ''' Checked by msknrMesesPeriodo_Leave, first with supValidaCampo and then as a numeric field.
    ''' </summary>
    Public WithEvents msknrMesesPeriodo As SUControls.ISUMask

    ''' <summary>
    ''' Clicking it hides panMaiorBase, and leaving it runs supValidaCampo.
    ''' </summary>
    Public WithEvents optTodosMeses As SUControls.ISUOptionButton


    Public Sub mskCdVerba_Leave()
        Dim sSQL As String
        Dim sRetorno As String
        sSQL = ""
        sRetorno = ""

        Try
            ' Moving focus to the query button or to any of the four navigation buttons skips all
            ' validation, so looking up or browsing items does not raise messages about a partly
            ' typed code.
            If Form.ActiveControl6 Is cmdConsultaVerba Then
                Exit Sub
            End If

            If Form.ActiveControl6 Is cmdProximoVerba Then
                Exit Sub
            End If

            If Form.ActiveControl6 Is cmdVerbaAnterior Then
                Exit Sub
            End If

            If Form.ActiveControl6 Is cmdPrimeiroVerba Then
                Exit Sub
            End If

            If Form.ActiveControl6 Is cmdUltimoVerba Then
                Exit Sub
            End If

            If Not supValidaCampo(mskcdVerba) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskcdVerba) Then Exit Sub

            ' The description is looked up with mode "A". An empty caption is treated as an
            ' unknown code, and focus goes back to the field.
            lbldsVerba.Caption = Procuraverba(mskcdVerba.Text, "A")

            If lbldsVerba.Caption = "" Then
                supSMsgBox("Verba não cadastrada.", 48)
                supVoltaCampo(mskcdVerba)
                Exit Sub
            End If

            ' Leitura runs only for a code that has a description. VerificaVerba then returns a
            ' non-blank message when the item is refused, and in that case the field and its label
            ' are re-enabled and focus returns to the field.
            Leitura()

            ' A code that does not fit in a Short makes CShort throw, which is handled by the
            ' Catch below.
            sRetorno = VerificaVerba(CShort(mskcdVerba.Text))
            If Trim(sRetorno) <> "" Then
                supSMsgBox(sRetorno, 48)
                mskcdVerba.Enabled = True
                lbldsVerba.Enabled = mskcdVerba.Enabled
                supVoltaCampo(mskcdVerba)
                Exit Sub
            End If


            ' The query only tests existence: GlfVerbaSalarioVinculo becomes true when any row has
            ' origin 2200 and this code as destination. That flag gates two of the checkboxes
            ' below.
            sSQL = "SELECT TOP 1 cdVerbaDestino FROM VinculoEmpregaticioVerba " & " WHERE cdverbaOrigem = 2200" & "    AND cdVerbaDestino = " & CShort(mskcdVerba.Text)
            GlfVerbaSalarioVinculo = supExisteSQL(sSQL, 0, glbDatabaseEmpresaODBC)

            ' And binds tighter than Or, so the flag only limits types 1 and 2. Type "5" or "8"
            ' enables the box even when the flag is False, while type "1" with the flag False
            ' disables it.
            chkinMesesTrabSemAfast.Enabled = GlfVerbaSalarioVinculo And (mskcdTipoMedia.Text = "1" Or
                                        mskcdTipoMedia.Text = "2") Or mskcdTipoMedia.Text = "5" Or
                                        mskcdTipoMedia.Text = "8"


            ' Enabled for every media type except 4 and 6, including a blank type.
            chkConsMedSalHor.Enabled = IIf(mskcdTipoMedia.Text = "4" Or
                                           mskcdTipoMedia.Text = "6", False, True)

            ' Enabled only for types 1, 2 and 3, whatever the link flag is.
            chkinDesprezaMesFerias.Enabled = (mskcdTipoMedia.Text = "1" Or
                                           mskcdTipoMedia.Text = "2" Or
                                           mskcdTipoMedia.Text = "3")

            ' Needs both the link flag and ListIndex 2 or 3 in cboinRefBaseMedia; ListIndex counts
            ' from zero, so these are the third and fourth entries.
            chkinConsideraHorasMesFerias.Enabled = GlfVerbaSalarioVinculo And ((cboinRefBaseMedia.ListIndex = 2) Or (cboinRefBaseMedia.ListIndex = 3))

        Catch ex As Exception
            ' Any error in the handler, including a failed conversion, is passed to supTrataErro
            ' together with the VB Err object.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Stops if supValidaCampo rejects the value; otherwise passes the field to
    ''' supNumericoPreenchido with False.
    ''' </summary>
    Public Sub msknrMaiorBase_Leave()
        Try
            If Not supValidaCampo(msknrMaiorBase) Then
                Exit Sub
            End If

            supNumericoPreenchido(msknrMaiorBase, False)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub msknrMesesPeriodo_Leave()
        Try
            If Not supValidaCampo(msknrMesesPeriodo) Then Exit Sub
            supNumericoPreenchido(msknrMesesPeriodo, False)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub optTodosMeses_Click()
        Try

            panMaiorBase.Visible = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub optTodosMeses_Leave()
        Try
            supValidaCampo(optTodosMeses)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns -1 (VB True) when TipoMediaIncidencia has a row for the given media type and item,
    ''' and 0 otherwise. Both arguments are placed into the SQL text as they are.
    ''' </summary>
    Private Function procuraTipoMediaIncidencia(parTipoMedia As Object,
                                        parIncidencia As Object) As Short
        Dim retorno As Short

        retorno = 0
        glbSQL = "SELECT cdVerba from TipoMediaIncidencia " &
           "where cdTipoMedia = " & parTipoMedia & " and cdVerba = " &
           parIncidencia
        ' The result is read from the shared glbSnapShot, which is closed before returning. If the
        ' recordset cannot be created, the function exits early and its Short result stays 0.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                   glbDatabaseEmpresaODBC,
                   SULibrary.TipoRecordset.supOpenDynaset,
                   glbPlataforma) Then
            Exit Function
        End If
        If Not glbSnapShot.EOF Then
            retorno = -1
        End If
        glbSnapShot.Close()

        procuraTipoMediaIncidencia = retorno
    End Function

    ''' <summary>
    ''' Reloads the whole TipoMediaIncidencia table into snpTipoMediaIncidencia, ordered by media
    ''' type and then item. The success result does not change what happens next.
    ''' </summary>
    Private Sub ReabreArquivo()

        glbSQL = "Select * from TipoMediaIncidencia order by cdTipoMedia, cdVerba"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                   glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.supOpenDynaset,
                   glbPlataforma, snpTipoMediaIncidencia) = False Then
        End If

    End Sub

    ''' <summary>
    ''' Works out the calculation position that item PVerba needs so that it comes after every item
    ''' its formula references. It returns that position and may move later entries in the shared
    ''' arrays to make room.
    ''' </summary>
    Private Function Sequencia_Calculo_Work(PVerba As Object) As Short
        Dim formula As String
        Dim PParm As String
        Dim PVerbaX As Short
        Dim PMaior As Short

        Sequencia_Calculo_Work = 0
        ' Items are found through arrayVerbaApontador, whose Apontador gives the index into
        ' arrayVerbaSequencia. A formula of exactly "& #" has no terms; any other formula has its
        ' first four characters skipped before the first term.
        formula = arrayVerbaSequencia(arrayVerbaApontador(PVerba).Apontador).dsFormula
        PParm = ""
        If formula <> "& #" Then
            formula = Mid(formula, 5)
        Else
            formula = ""
        End If
        PMaior = 0
        Do While formula <> ""
            ' Each term is eight characters after left trimming: a two-letter kind, a four-digit
            ' item code in positions 3 to 6, and "00" in positions 7 and 8. For "VM012300" the
            ' item is 123; other endings or kinds leave PVerbaX at 0 and are ignored.
            PParm = Mid(LTrim(formula), 1, 8)
            PVerbaX = 0
            If Mid(PParm, 7, 2) = "00" Then
                Select Case Mid(PParm, 1, 2)
                    Case "VM" 'Verba Media
                        ' With Option Strict Off, the four-character code is converted to Short
                        ' implicitly.
                        PVerbaX = Mid(PParm, 3, 4)
                    Case "ZP" 'Verba Proj Total
                        PVerbaX = Mid(PParm, 3, 4)
                    Case "ZN" 'Verba Proj Parcial
                        PVerbaX = Mid(PParm, 3, 4)
                    Case "VB" 'Verba Base
                        PVerbaX = Mid(PParm, 3, 4)
                    Case "VI" 'Verba acumulada
                        PVerbaX = Mid(PParm, 3, 4)
                    Case "VL" 'valor de verba
                        PVerbaX = Mid(PParm, 3, 4)
                    Case "QI" 'Verba quantidade acumulada
                        PVerbaX = Mid(PParm, 3, 4)
                    Case "QM" 'Verba quantidade media
                        PVerbaX = Mid(PParm, 3, 4)
                    Case "HI" 'Verba horas acumulada
                        PVerbaX = Mid(PParm, 3, 4)
                    Case "HM" 'Verba horas media
                        PVerbaX = Mid(PParm, 3, 4)
                    Case "CP" 'Verba Projetada
                        PVerbaX = Mid(PParm, 3, 4)
                    Case "CN" 'Verba Projetada Normal
                        PVerbaX = Mid(PParm, 3, 4)
                End Select
                ' PMaior ends as the highest SqCalculo among all referenced items.
                If PVerbaX > 0 Then
                    If PMaior < arrayVerbaSequencia(arrayVerbaApontador(PVerbaX).Apontador).SqCalculo Then
                        PMaior = arrayVerbaSequencia(arrayVerbaApontador(PVerbaX).Apontador).SqCalculo
                    End If
                End If
            End If
            ' After a term, a remainder of "#" ends the scan. A remainder starting with "&" drops
            ' five characters and anything else drops three, which brings the next term to the
            ' front.
            formula = Mid(LTrim(formula), 9)
            If Trim(formula) = "#" Then
                formula = ""
            ElseIf Trim(Mid(formula, 1, 2)) = "&" Then
                formula = Mid(formula, 6)
            Else
                formula = Mid(formula, 4)
            End If
        Loop

        ' Example: referenced items at 5 and 3 with its own position at 7 returns 7 unchanged.
        ' With its own position at 4, it returns 6, every entry above 5 moves up by one and is
        ' marked inMovimentou = -1, and slot 6 is freed; the item's own SqCalculo is not written
        ' here.
        If arrayVerbaSequencia(arrayVerbaApontador(PVerba).Apontador).SqCalculo > PMaior Then
            Sequencia_Calculo_Work = arrayVerbaSequencia(arrayVerbaApontador(PVerba).Apontador).SqCalculo
        Else
            Sequencia_Calculo_Work = PMaior + 1
            For x = 1 To VBLibrary.VB6ArrayMethods.UBound6(arrayVerbaSequencia, 1)
                If arrayVerbaSequencia(x).SqCalculo > PMaior Then
                    arrayVerbaSequencia(x).SqCalculo += 1
                    arrayVerbaSequencia(x).inMovimentou = -1
                    locAtualizar = True
                End If
            Next
        End If

    End Function

    ''' <summary>
    ''' Uses the same scan as Sequencia_Calculo_Work but also moves the item itself. It returns 0
    ''' when the item is already after its references, -1 when it had to move and was already marked
    ''' moved, and otherwise its new position.
    ''' </summary>
    Private Function Sequencia_Verba_Pendente_Work(PVerba As Short) As Short
        Dim formula As String
        Dim PParm As String
        Dim PVerbaX As Short
        Dim PMaior As Short

        Sequencia_Verba_Pendente_Work = 0
        formula = arrayVerbaSequencia(arrayVerbaApontador(PVerba).Apontador).dsFormula
        PParm = ""
        If formula <> "& #" Then
            formula = Mid(formula, 5)
        Else
            formula = ""
        End If
        PMaior = 0
        Do While formula <> ""
            ' Unlike Sequencia_Calculo_Work, the formula is not left-trimmed, so each term must
            ' start right at the front; the ninth character taken is not examined.
            PParm = Mid(formula, 1, 9)
            PVerbaX = 0
            If Mid(PParm, 7, 2) = "00" Then
                Select Case Mid(PParm, 1, 2)
                    Case "VM" 'Verba Media
                        PVerbaX = Mid(PParm, 3, 4)
                    Case "ZP" 'Verba Proj Total
                        PVerbaX = Mid(PParm, 3, 4)
                    Case "ZN" 'Verba Proj Parcial
                        PVerbaX = Mid(PParm, 3, 4)
                    Case "VB" 'Verba Base
                        PVerbaX = Mid(PParm, 3, 4)
                    Case "VI" 'Verba acumulada
                        PVerbaX = Mid(PParm, 3, 4)
                    Case "VL" 'valor de verba
                        PVerbaX = Mid(PParm, 3, 4)
                    Case "QI" 'Verba quantidade acumulada
                        PVerbaX = Mid(PParm, 3, 4)
                    Case "QM" 'Verba quantidade media
                        PVerbaX = Mid(PParm, 3, 4)
                    Case "HI" 'Verba horas acumulada
                        PVerbaX = Mid(PParm, 3, 4)
                    Case "HM" 'Verba horas media
                        PVerbaX = Mid(PParm, 3, 4)
                    Case "CP" 'Verba Projetada
                        PVerbaX = Mid(PParm, 3, 4)
                    Case "CN" 'Verba Projetada Normal
                        PVerbaX = Mid(PParm, 3, 4)
                End Select
                If PVerbaX > 0 Then
                    If PMaior < arrayVerbaSequencia(arrayVerbaApontador(PVerbaX).Apontador).SqCalculo Then
                        PMaior = arrayVerbaSequencia(arrayVerbaApontador(PVerbaX).Apontador).SqCalculo
                    End If
                End If
            End If
            ' The advance also works without trimming, using the same "#", "&" and three-character
            ' rules as the other scan.
            formula = Mid(formula, 9)
            If Trim(formula) = "#" Then
                formula = ""
            ElseIf Trim(Mid(formula, 1, 2)) = "&" Then
                formula = Mid(formula, 6)
            Else
                formula = Mid(formula, 4)
            End If
        Loop

        If arrayVerbaSequencia(arrayVerbaApontador(PVerba).Apontador).SqCalculo > PMaior Then
            Sequencia_Verba_Pendente_Work = 0
        Else
            Sequencia_Verba_Pendente_Work = PMaior + 1
            ' Entries above PMaior move up by one but are not marked as moved; only this item gets
            ' the mark.
            For x = 1 To VBLibrary.VB6ArrayMethods.UBound6(arrayVerbaSequencia, 1)
                If arrayVerbaSequencia(x).SqCalculo > PMaior Then
                    arrayVerbaSequencia(x).SqCalculo += 1
                End If
            Next
            ' The earlier mark is read before it is set just below, so -1 means a previous call
            ' had already moved this item.
            If arrayVerbaSequencia(arrayVerbaApontador(PVerba).Apontador).inMovimentou = -1 Then
                Sequencia_Verba_Pendente_Work = -1
            End If
            ' Example: references up to 5 and its own position at 2 means entries at 6 and above
            ' become 7 and up, this item takes 6, and the function returns 6, or -1 if the item
            ' was marked before.
            arrayVerbaSequencia(arrayVerbaApontador(PVerba).Apontador).SqCalculo = PMaior + 1
            arrayVerbaSequencia(arrayVerbaApontador(PVerba).Apontador).inMovimentou = -1
            locAtualizar = True
        End If

    End Function

    ''' <summary>
    ''' Rewrites each term with 91 to 95 in positions 9 and 10 so that it keeps its first four
    ''' characters and ends with fixed text. Each term stays eleven characters wide.
    ''' </summary>
    Private Sub SubstituiVerbaMediaFormula()
        Dim x As Short
        Dim PInicio As String
        PInicio = ""

        For x = 1 To VBLibrary.VB6ArrayMethods.UBound6(arrayVerbaSequencia, 1)
            If arrayVerbaSequencia(x).dsFormula <> "& #" Then
                ' The InStr test is only a prefilter: a match anywhere in the text starts the
                ' rebuild, and terms without 91 to 95 in positions 9 and 10 are copied unchanged.
                If InStr(arrayVerbaSequencia(x).dsFormula, "91 ") > 0 Or
                       InStr(arrayVerbaSequencia(x).dsFormula, "92 ") > 0 Or
                       InStr(arrayVerbaSequencia(x).dsFormula, "93 ") > 0 Or
                       InStr(arrayVerbaSequencia(x).dsFormula, "94 ") > 0 Or
                       InStr(arrayVerbaSequencia(x).dsFormula, "95 ") > 0 Then

                    ' The first two characters are kept as they are. The rest of the formula is
                    ' consumed term by term into PInicio, which replaces the formula at the end.
                    PInicio = Mid(arrayVerbaSequencia(x).dsFormula, 1, 2)
                    arrayVerbaSequencia(x).dsFormula = Mid(arrayVerbaSequencia(x).dsFormula, 3)
                    Do
                        ' A remainder of exactly "#" or only blanks is appended and ends the
                        ' rebuild.
                        If arrayVerbaSequencia(x).dsFormula = "#" Or
                           Trim(arrayVerbaSequencia(x).dsFormula) = "" Then
                            PInicio = PInicio & arrayVerbaSequencia(x).dsFormula
                            Exit Do
                        End If
                        ' An "&" connector is copied as two characters.
                        If Mid(arrayVerbaSequencia(x).dsFormula, 1, 1) = "&" Then
                            PInicio = PInicio & Mid(arrayVerbaSequencia(x).dsFormula, 1, 2)
                            arrayVerbaSequencia(x).dsFormula = Mid(arrayVerbaSequencia(x).dsFormula, 3)
                        Else
                            Select Case Mid(arrayVerbaSequencia(x).dsFormula, 9, 2)
                                Case "91" 'proporcionalmente aos meses de afastamento
                                    ' For "91", characters 1 to 4 are kept and characters 5 to 11
                                    ' become "199100 ". Codes 92 to 95 follow the same pattern
                                    ' with their own digits.
                                    PInicio = PInicio & Mid(arrayVerbaSequencia(x).dsFormula, 1, 4) & "199100 "
                                Case "92" 'proporcionalmente aos dias de afastamento
                                    PInicio = PInicio & Mid(arrayVerbaSequencia(x).dsFormula, 1, 4) & "199200 "
                                Case "93" 'proporcionalmente aos dias do mês
                                    PInicio = PInicio & Mid(arrayVerbaSequencia(x).dsFormula, 1, 4) & "199300 "
                                Case "94" 'media das verbas
                                    PInicio = PInicio & Mid(arrayVerbaSequencia(x).dsFormula, 1, 4) & "199400 "
                                Case "95" 'media das verbas
                                    PInicio = PInicio & Mid(arrayVerbaSequencia(x).dsFormula, 1, 4) & "199500 "
                                Case Else
                                    PInicio = PInicio & Mid(arrayVerbaSequencia(x).dsFormula, 1, 11)
                            End Select
                            ' Every term that is not a connector uses up exactly eleven
                            ' characters.
                            arrayVerbaSequencia(x).dsFormula = Mid(arrayVerbaSequencia(x).dsFormula, 12)
                        End If
                    Loop
                    arrayVerbaSequencia(x).dsFormula = PInicio
                End If
            End If
        Next
    End Sub

End Class
