' Validates the excused days typed for one absence period and recomputes that period's vacation
' balance, and prepares the DtDesligamento date field when it gains focus. The first handler reads
' and writes class-level arrays through the caller's index, and both handlers pass any exception
' to supTrataErro.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6
Imports VBLibrary.VB6.Constants
Imports VBLibrary.VB6.Collection
Imports VBLibrary.VB6.Information
Imports VBLibrary.VB6.FileSystem
Imports VBLibrary.VB6.Strings
Imports VBLibrary.VB6.Screen
Imports VBLibrary.VB6.Printer
Imports VBLibrary.VB6.ControlArray
Imports VBLibrary.VB6.Picture
Imports VBLibrary.VB6.Database
Imports VBLibrary.VB6.Forms
Imports VBLibrary.VB6.DateTime
Imports VBLibrary.VB6._App
Imports VBLibrary.VB6.Environment
Imports VBLibrary.VB6.Conversion

Imports System.Math

Imports SulLibrary.modSULIB
Imports GPDominio
Imports GPDao
Imports GPControles

Imports SulControls

Partial Public Class clrRescisao
	Inherits SULibrary.SUControlador

	Private Sub mskDiasAbonadosAusLeave(ByVal index As Integer, ByVal mskDiasAbonadosAus As SUControls.SUMask, ByVal lblDiasPerdidosAus As SUControls.SULabel, ByVal mskDiasAbonadosAfa As SUControls.SUMask, ByVal lblDiasPerdidosAfa As SUControls.SULabel, ByVal lblDiasAdquiridos As SUControls.SULabel, ByVal lblDiasConcedidos As SUControls.SULabel, ByVal lblSaldoFerias As SUControls.SULabel)

		Try

			If Not supValidaCampo(mskDiasAbonadosAus) Then
				Exit Sub
			End If

			' A zero entry is stored and rewritten as a plain number, so input such as "00"
			' becomes "0" before the balance is computed.
			If Val(mskDiasAbonadosAus.Text) = 0 Then
				locDiasAbonadosAus(index) = CShort(mskDiasAbonadosAus.Text)
				mskDiasAbonadosAus.Text = CStr(Val(mskDiasAbonadosAus.Text))
			End If

			If Val(mskDiasAbonadosAus.Text) > 0 Then
				' Excused days may not exceed the lost days recorded for this index. For example,
				' 5 against 3 shows the warning and sends focus back, and the balance is left
				' unchanged.
				If Val(mskDiasAbonadosAus.Text) > Val(locDiasPerdidosAus(index)) Then
					supSMsgBox("Dias abonados não deve ser maior que os dias perdidos.", vbExclamation)
					supVoltaCampo(mskDiasAbonadosAus)
					Exit Sub
				End If
			End If

			' Balance = acquired + excused absence + excused leave − lost absence − lost leave −
			' granted. For example, 30 + 2 + 0 − (5 + 0) − 10 gives 17.
			LocSaldoFerias(index) = CDbl(lblDiasAdquiridos.Caption) + Val(mskDiasAbonadosAus.Text) + Val(mskDiasAbonadosAfa.Text) - (CDbl(lblDiasPerdidosAus.Caption) + CDbl(lblDiasPerdidosAfa.Caption)) - CDbl(lblDiasConcedidos.Caption)
			locDiasAbonadosAus(index) = CShort(Val(mskDiasAbonadosAus.Text))

			'*** Precisou acrescentar essa verificação para o saldo não ficar negativo.
			If LocSaldoFerias(index) < 0 Then
				LocSaldoFerias(index) = 0
			End If

			lblSaldoFerias.Caption = CStr(LocSaldoFerias(index))

		Catch ex As Exception

			supTrataErro(Err(), vbNullString)

		End Try

	End Sub

	Public Sub mskDtDesligamento_Enter()

		Try

			' The handler acts only when this mask is the form's active control, so an Enter call
			' from code while focus is elsewhere does nothing.
			If Not MyBase.Form.ActiveControl6 Is mskDtDesligamento Then
				Exit Sub
			End If

			subPosicionaGuia(enuGuiaRescisao.enuGuiaGeral)

			' An invalid date is replaced by locdtResc, or by glbDtRef when locdtResc is null.
			If Not VBLibrary.VB6Methods.IsDate6(mskDtDesligamento.Text) Then
				If IsNull(locdtResc) Then
					mskDtDesligamento.Text = glbDtRef
				Else
					mskDtDesligamento.Text = CStr(locdtResc)
				End If
			End If

			'traz a data de admissão ajustada.
			'se a data de desligamento foi alterada para menor que d admissao, retornar ao original
			If lblDtAdmissao.Caption <> "" AndAlso (VBLibrary.VB6Methods.Format6(mskDtDesligamento.Text, "yyyy/mm/dd", 0, 0) < VBLibrary.VB6Methods.Format6(lblDtAdmissao.Caption, "yyyy/mm/dd", 0, 0)) Then
				mskDtDesligamento.Text = lblDtAdmissao.Caption
			End If

		Catch ex As Exception

			supTrataErro(Err(), vbNullString)

		End Try

	End Sub

End Class
