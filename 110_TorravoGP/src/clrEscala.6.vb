' Loads schedule records from the Escala table into this form controller's fields, and draws and
' captions a grid. Each navigation handler runs supCreateRecordset to fill the shared glbSnapShot,
' clones it into SnpEscala and closes the original, copies every column into its control, then
' closes the clone. Next it sets the Save and Delete buttons from permissions and calls
' CarregaArray. If a grid row is selected and holds a plain day number, it stores that number in
' NumDia and passes it to MarcaDia. DescricaoMesAno and DesenhaLinhas work from locDataCalendario
' and the Fig0 picture.
Option Strict Off
Option Explicit On

Imports SystemMouse = System.Windows.Forms.Cursor
Imports System.Drawing
Imports VB = Microsoft.VisualBasic
Imports VB6 = VBLibrary.VB6Methods
Imports VBRUN = VBLibrary.VBRUN
Imports SULibrary

Partial Public Class clrEscala
    Inherits SUControlador

    ''' <summary>
    ''' Declared WithEvents so the form can route each button's Click to the handlers below.
    ''' </summary>
    Public WithEvents cmdProximoEscala As SUControls.ISUCommandButton
    Public WithEvents cmdUltimoEscala As SUControls.ISUCommandButton

    ''' <summary>
    ''' Loads the record that follows the current (CdEscala, DtEscala) pair. The button stays
    ''' disabled while loading and is enabled again at the end and on the no-record path.
    ''' </summary>
    Public Sub cmdProximoEscala_Click()

        Try

            cmdProximoEscala.Enabled = False

            VB6.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Example: with code 5 and date 03/15/2020 in the fields, rows with CdEscala > 5
            ' match, and so do rows with CdEscala = 5 and a later DtEscala. ORDER BY with TOP 1
            ' keeps the nearest of these. Val turns empty or non-numeric text into 0, so a blank
            ' code searches from 0. The date is formatted month-first inside # delimiters.
            If Not supCreateRecordset("SELECT TOP 1 * " & "FROM Escala " & "WHERE CdEscala > " & CStr(Val(mskCdEscala.text)) & " or (CdEscala = " & CStr(Val(mskCdEscala.text)) & " and dtEscala > #" & VB6.Format6(mskData.text, "mm/dd/yyyy", 0, 0) & "#) " & "ORDER BY CdEscala,DtEscala ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                VB6.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' No later record exists, so nothing is loaded. Focus returns to the code field while
            ' it is editable, otherwise to the description.
            If glbSnapShot.EOF Then

                glbSnapShot.Close()

                VB6.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                cmdProximoEscala.Enabled = True

                If mskCdEscala.Enabled Then
                    supVoltaCampo(mskCdEscala)
                Else
                    supVoltaCampo(txtDsEscala)
                End If

                Exit Sub

            End If

            ' The clone is read from here on, and the shared global recordset is closed right
            ' away.
            SnpEscala = glbSnapShot.Clone

            glbSnapShot.Close()

            mskCdEscala.Text = SnpEscala("cdEscala").Value

            mskData.Text = SnpEscala("DtEscala").Value

            ' A DtEscala of 01/01/1900 marks a record with no month. The month field is then
            ' cleared and NrDias is editable. Otherwise the month and year are shown and NrDias is
            ' locked.
            Select Case SnpEscala("DtEscala").Value
                Case "01/01/1900"
                    mskDtEscala.Clear()
                    mskNrDias.Enabled = True
                Case Else
                    mskDtEscala.text = VB6.Format6(SnpEscala("DtEscala").Value, "mm/yyyy", 0, 0)
                    mskNrDias.Enabled = False
            End Select

            txtDsEscala.text = SnpEscala("DsEscala").Value

            mskNrDias.text = SnpEscala("NrDias").Value

            ' Appending "" turns a Null column into an empty string before it is assigned.
            LocDsConteudo = SnpEscala("dsConteudo").Value & ""

            ' Only a value equal to True checks the box. False, Null or any other value falls to
            ' Case Else and unchecks it.
            Select Case SnpEscala("InAjusteMes30Dias").Value
                Case True
                    chkInAjusteMes30Dias.Value = vbChecked
                Case Else
                    chkInAjusteMes30Dias.Value = vbUnchecked
            End Select

            ' Codes 1 to 3 select one of three option buttons. Any other value leaves the options
            ' as the previous record set them.
            Select Case SnpEscala("InHorario").Value
                Case 1
                    optHorario0.Value = True
                Case 2
                    optHorario1.Value = True
                Case 3
                    optHorario2.Value = True
            End Select

            Select Case SnpEscala("InAjusteFev30Dias").Value
                Case True
                    chkinAjusteFev30Dias.Value = vbChecked
                Case Else
                    chkinAjusteFev30Dias.Value = vbUnchecked
            End Select

            ' A true InJornadaMensal selects the cycle option, and anything else selects the
            ' movement option.
            If SnpEscala("InJornadaMensal").Value Then
                optInJornadaCiclo.Value = True
            Else
                optInJornadaMovtoEscala.Value = True
            End If


            Select Case SnpEscala("InAjusteHorasJornada").Value
                Case True
                    chkInAjusteHorasJornada.Value = vbChecked
                Case Else
                    chkInAjusteHorasJornada.Value = vbUnchecked
            End Select

            mskNrDiaInicioPonto.Text = SnpEscala("NrDiaInicioPonto").Value
            Select Case SnpEscala("InMesAntPonto").Value
                Case True
                    chkInMesAntPonto.Value = vbChecked
                Case Else
                    chkInMesAntPonto.Value = vbUnchecked
            End Select

            ' Text that is blank after trimming is stored as an empty string. Non-blank text keeps
            ' its original spacing.
            If Trim(SnpEscala("dsRevezamento").Value) = "" Then
                txtdsRevezamento.text = Trim(SnpEscala("dsRevezamento").Value)
            Else
                txtdsRevezamento.text = SnpEscala("dsRevezamento").Value
            End If

            Select Case SnpEscala("inContaDiasNaoTrabalhados").Value
                Case True
                    chkContaDiasNaoTrabalhados.Value = vbChecked
                Case Else
                    chkContaDiasNaoTrabalhados.Value = vbUnchecked
            End Select

            ' Only -1, the value True takes as a number, selects the schedule-hours rule. Every
            ' other value selects the default-day-hours option.
            Select Case SnpEscala("InRegraFaltasDias").Value
                Case -1
                    optHorasEscalaFalta.Value = True
                Case Else
                    optHorasPadraoDiaFalta.Value = True
            End Select

            mskNrDiaInicioFalta.Text = SnpEscala("NrDiaInicioFalta").Value
            Select Case SnpEscala("InMesAntFalta").Value
                Case True
                    chkInMesAntFalta.Value = vbChecked
                Case Else
                    chkInMesAntFalta.Value = vbUnchecked
            End Select

            mskNrDiaInicioPonto.Text = SnpEscala("NrDiaInicioPonto").Value
            Select Case SnpEscala("InMesAntPonto").Value
                Case True
                    chkInMesAntPonto.Value = vbChecked
                Case Else
                    chkInMesAntPonto.Value = vbUnchecked
            End Select

            ' Joins the two day numbers with the checkbox states, where vbChecked is 1 and
            ' vbUnchecked is 0. Example: day 21 unchecked and day 16 checked give "210161".
            LocStringParametrosEscala = SnpEscala("NrDiaInicioFalta").Value & chkInMesAntFalta.Value & SnpEscala("NrDiaInicioPonto").Value & chkInMesAntPonto.Value

            VB6.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            ' Both combos are cleared first, so a record with a zero or empty code shows no
            ' selection instead of the previous one.
            cboRegimeJornada.ListIndex = -1
            cboTipoJornada.ListIndex = -1

            If Val(SnpEscala("CdRegimeJornada").Value) > 0 Then
                glfClsSocialValida.DefinirComboBoxIndexPorItemData(cboRegimeJornada, Val(SnpEscala("CdRegimeJornada").Value))
            End If

            If Val(SnpEscala("CdTpRegJor").Value) > 0 Then
                glfClsSocialValida.DefinirComboBoxIndexPorItemData(cboTipoJornada, Val(SnpEscala("CdTpRegJor").Value))
            End If

            cbotmpParc.ListIndex = -1
            ' This test is for Null, not for > 0, so a stored 0 is still passed to the ItemData
            ' lookup.
            If Not IsNull(SnpEscala("tmpParc").Value) Then

                glfClsSocialValida.DefinirComboBoxIndexPorItemData(cbotmpParc, Val(SnpEscala("tmpParc").Value))

            End If

            ' The clone is closed only after every column has been read.
            SnpEscala.Close()

            ' The eSocial call runs after these two assignments, so any button it disables stays
            ' disabled.
            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)

            eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)

            ' NumDia stays 0 unless the selected grid row holds a plain day number.
            NumDia = 0
            Call CarregaArray()
            cmdProximoEscala.Enabled = True

            trgEscala.Enabled = True
            supVoltaCampo(trgEscala)

            ' RowIndex 0 means no row is selected. LocEscala is indexed from RowIndex - 1.
            If trgEscala.RowIndex = 0 Then Exit Sub

            ' A cdDia containing "/" is not a plain day number, so nothing is marked. Otherwise
            ' CShort converts, for example, "12" to 12, and MarcaDia(12) is called.
            If InStr(LocEscala(trgEscala.RowIndex - 1).cdDia, "/") > 0 Then
                NumDia = 0
                Exit Sub
            End If

            NumDia = CShort(LocEscala(trgEscala.RowIndex - 1).cdDia)
            Call MarcaDia(NumDia)

        Catch ex As Exception
            ' Any exception in the handler is passed to supTrataErro together with the VB Err
            ' object.
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Loads the record with the highest CdEscala. The query orders only by code, so it never
    ''' compares dates.
    ''' </summary>
    Public Sub cmdUltimoEscala_Click()

        Try

            cmdUltimoEscala.Enabled = False

            VB6.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Returning False means the query failed, so the cursor is restored and nothing else
            ' changes.
            If Not supCreateRecordset("SELECT TOP 1 * " & "FROM Escala " & "ORDER BY CdEscala DESC", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                VB6.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' An empty table leaves the form as it is and sends focus to the code field.
            If glbSnapShot.EOF Then

                glbSnapShot.Close()

                supVoltaCampo(mskCdEscala)

                VB6.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                cmdUltimoEscala.Enabled = True

                Exit Sub

            End If

            SnpEscala = glbSnapShot.Clone

            glbSnapShot.Close()

            ' From here on, the fields are filled the same way as when moving to the next record.
            mskCdEscala.Text = SnpEscala("cdEscala").Value
            mskData.Text = SnpEscala("DtEscala").Value

            Select Case SnpEscala("DtEscala").Value
                Case "01/01/1900"
                    mskDtEscala.Clear()
                    mskNrDias.Enabled = True
                Case Else
                    ' Month and year are formatted here with no separator between them.
                    mskDtEscala.text = VB6.Format6(SnpEscala("DtEscala").Value, "mmyyyy", 0, 0)
                    mskNrDias.Enabled = False
            End Select

            txtDsEscala.text = SnpEscala("DsEscala").Value

            mskNrDias.text = SnpEscala("NrDias").Value

            LocDsConteudo = SnpEscala("dsConteudo").Value & ""

            Select Case SnpEscala("InAjusteMes30Dias").Value
                Case True
                    chkInAjusteMes30Dias.Value = vbChecked
                Case Else
                    chkInAjusteMes30Dias.Value = vbUnchecked
            End Select

            Select Case SnpEscala("InHorario").Value
                Case 1
                    optHorario0.Value = True
                Case 2
                    optHorario1.Value = True
                Case 3
                    optHorario2.Value = True
            End Select

            Select Case SnpEscala("InAjusteFev30Dias").Value
                Case True
                    chkinAjusteFev30Dias.Value = vbChecked
                Case Else
                    chkinAjusteFev30Dias.Value = vbUnchecked
            End Select

            If SnpEscala("InJornadaMensal").Value Then
                optInJornadaCiclo.Value = True
            Else
                optInJornadaMovtoEscala.Value = True
            End If

            Select Case SnpEscala("InAjusteHorasJornada").Value
                Case True
                    chkInAjusteHorasJornada.Value = vbChecked
                Case Else
                    chkInAjusteHorasJornada.Value = vbUnchecked
            End Select

            mskNrDiaInicioFalta.Text = SnpEscala("NrDiaInicioFalta").Value
            Select Case SnpEscala("InMesAntFalta").Value
                Case True
                    chkInMesAntFalta.Value = vbChecked
                Case Else
                    chkInMesAntFalta.Value = vbUnchecked
            End Select

            mskNrDiaInicioPonto.Text = SnpEscala("NrDiaInicioPonto").Value
            Select Case SnpEscala("InMesAntPonto").Value
                Case True
                    chkInMesAntPonto.Value = vbChecked
                Case Else
                    chkInMesAntPonto.Value = vbUnchecked
            End Select

            Select Case SnpEscala("InRegraFaltasDias").Value
                Case -1
                    optHorasEscalaFalta.Value = True
                Case Else
                    optHorasPadraoDiaFalta.Value = True
            End Select

            ' This string is built from the same four parts, in the same order, as in the
            ' next-record handler.
            LocStringParametrosEscala = SnpEscala("NrDiaInicioFalta").Value & chkInMesAntFalta.Value & SnpEscala("NrDiaInicioPonto").Value & chkInMesAntPonto.Value

            If Trim(SnpEscala("dsRevezamento").Value) = "" Then
                txtdsRevezamento.text = Trim(SnpEscala("dsRevezamento").Value)
            Else
                txtdsRevezamento.text = SnpEscala("dsRevezamento").Value
            End If

            Select Case SnpEscala("inContaDiasNaoTrabalhados").Value
                Case True
                    chkContaDiasNaoTrabalhados.Value = vbChecked
                Case Else
                    chkContaDiasNaoTrabalhados.Value = vbUnchecked
            End Select

            VB6.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)

            eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)

            ' The combos are reset before selection, so a missing code leaves them empty.
            cboRegimeJornada.ListIndex = -1
            cboTipoJornada.ListIndex = -1

            If Val(SnpEscala("CdRegimeJornada").Value) > 0 Then
                glfClsSocialValida.DefinirComboBoxIndexPorItemData(cboRegimeJornada, Val(SnpEscala("CdRegimeJornada").Value))
            End If

            If Val(SnpEscala("CdTpRegJor").Value) > 0 Then
                glfClsSocialValida.DefinirComboBoxIndexPorItemData(cboTipoJornada, Val(SnpEscala("CdTpRegJor").Value))
            End If

            cbotmpParc.ListIndex = -1
            If Not IsNull(SnpEscala("tmpParc").Value) Then

                glfClsSocialValida.DefinirComboBoxIndexPorItemData(cbotmpParc, Val(SnpEscala("tmpParc").Value))

            End If

            SnpEscala.Close()

            ' NumDia is reset before the array is reloaded, and it changes only if the selected
            ' row holds a day number.
            NumDia = 0
            Call CarregaArray()

            trgEscala.Enabled = True

            cmdUltimoEscala.Enabled = True

            supVoltaCampo(trgEscala)

            If trgEscala.RowIndex = 0 Then Exit Sub

            ' Rows whose cdDia contains "/" leave NumDia at 0, and MarcaDia is not called.
            If InStr(LocEscala(trgEscala.RowIndex - 1).cdDia, "/") > 0 Then
                NumDia = 0
                Exit Sub
            End If

            NumDia = CShort(LocEscala(trgEscala.RowIndex - 1).cdDia)
            Call MarcaDia(NumDia)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Builds a caption from the Portuguese month name and the year of locDataCalendario. Month
    ''' always returns 1 to 12, so one of the cases always sets the result. For example, month 3
    ''' gives "Março " followed by the four-digit year.
    ''' </summary>
    Private Function DescricaoMesAno() As String
        Dim LocMes, LocAno As Short

        LocMes = Month(locDataCalendario)
        LocAno = Year(locDataCalendario)

        Select Case LocMes
            Case 1 : DescricaoMesAno = "Janeiro " & CStr(LocAno)
            Case 2 : DescricaoMesAno = "Fevereiro " & CStr(LocAno)
            Case 3 : DescricaoMesAno = "Março " & CStr(LocAno)
            Case 4 : DescricaoMesAno = "Abril " & CStr(LocAno)
            Case 5 : DescricaoMesAno = "Maio " & CStr(LocAno)
            Case 6 : DescricaoMesAno = "Junho " & CStr(LocAno)
            Case 7 : DescricaoMesAno = "Julho " & CStr(LocAno)
            Case 8 : DescricaoMesAno = "Agosto " & CStr(LocAno)
            Case 9 : DescricaoMesAno = "Setembro " & CStr(LocAno)
            Case 10 : DescricaoMesAno = "Outubro " & CStr(LocAno)
            Case 11 : DescricaoMesAno = "Novembro " & CStr(LocAno)
            Case 12 : DescricaoMesAno = "Dezembro " & CStr(LocAno)
        End Select
    End Function

    ''' <summary>
    ''' Draws only when supAmbienteDesktop is true. Scale maps Fig0 to 7 units wide by 6 units high,
    ''' so each unit is one cell.
    ''' </summary>
    Private Sub DesenhaLinhas()

        If SULibrary.modSULIB.supAmbienteDesktop() Then
            '-- linhas verticais
            Fig0.Scale(0, 0, 7, 6)
            ' vbCopyPen draws the pen color as it is, without combining it with the pixels below.
            Fig0.DrawMode = VBRUN.DrawModeConstants.vbCopyPen
            ' Vertical lines at x = 1 to 6 split the width into 7 columns.
            For x = 1 To 6
                Fig0.Line(VBRUN.GraphicsOptions.None, x, 0, x, 6, ToOleColor6(Color.DarkGray))
            Next x

            '-- linhas horizontais
            For Y = 1 To 5
                ' Horizontal lines at y = 1 to 5 split the height into 6 rows.
                Fig0.Line(VBRUN.GraphicsOptions.None, 0, Y, 7, Y, ToOleColor6(Color.DarkGray))
            Next Y
        End If

    End Sub

End Class
