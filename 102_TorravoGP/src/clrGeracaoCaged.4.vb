' Handles the screen events for building a CAGED file name, where the user picks either a
' competence month or a specific date. The two option handlers enable one input and clear the
' other, so only one of them feeds the name. A date must not be earlier than a fixed reference
' date, and the name takes the form CGED<year>.M<two-digit month>. The toolbar's "Gera" event is
' passed on to Gera_Click, and the file button opens a save dialog and splits the chosen path into
' locnmDir and locnmArquivo.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VB = Microsoft.VisualBasic

Partial Public Class clrGeracaoCaged
	Inherits SULibrary.SUControlador

    Public WithEvents mskData As SUControls.ISUMask
    Public WithEvents mskdtMovimento As SUControls.ISUMask
    Public WithEvents txtNmArquivo As SUControls.ISUMask

    ''' <summary>
    ''' Earliest date accepted by mskData_Leave.
    ''' </summary>
    Private Const DATA_REFERENCIA_CAGED_PORDATA As String = "12/08/2014"

    Public Sub mskData_Leave()
        Try
            If Not supValidaCampo((mskData)) Then Exit Sub
            If Not supCampoPreenchido((mskData)) Then Exit Sub

            If Not supValidaData((mskData), mskData) Then Exit Sub

            ' Cleared first, so the flag is True only when the range check below rejects the date.
            LocVerificaData = False

            ' Both sides are formatted as yyyymmdd so that comparing the strings follows date
            ' order, e.g. 11/08/2014 gives "20140811", which is less than "20140812", so it is
            ' rejected.
            If VBLibrary.VB6Methods.Format6(mskData.Text, "yyyymmdd", 0, 0) < VBLibrary.VB6Methods.Format6(DATA_REFERENCIA_CAGED_PORDATA, "yyyymmdd", 0, 0) Then
                supSMsgBox("Data não pode ser menor que 12/08/2014.", 48)
                LocVerificaData = True
                supVoltaCampo((mskData))
                Exit Sub
            End If

            ' For example, 15/03/2015 gives "CGED2015.M03"; the "00" format pads the month.
            locnmArquivo.Value = "CGED" & Year(mskData.Text) & ".M" & VBLibrary.VB6Methods.Format6(Month(mskData.Text), "00", 0, 0)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskdtMovimento_Enter()
        Try
            If mskdtMovimento.Text = "" Then
                ' Fills in the reference month only when the field is empty, so a value already
                ' typed is kept.
                mskdtMovimento.Text = VBLibrary.VB6Methods.Format6(glbDtRef, "mmyyyy", 0, 0)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub optCompetencia_Click()
        Try

            mskData.Enabled = False
            mskdtMovimento.Enabled = True

            mskData.Clear()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub optData_Click()
        Try
            mskData.Enabled = True
            mskdtMovimento.Enabled = False

            mskdtMovimento.Clear()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try

            Select Case parEvento
                Case "Gera"
                    Call Gera_Click()
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtNmArquivo_ButtonClick()

        If Not (supAmbienteDesktop()) Then Exit Sub
        VBLibrary.VB6Methods.DoEvents6()
        ' With CancelError set, cancelling the dialog raises an error; the Err.Number check below
        ' then skips the path handling.
        On Error Resume Next

        ' The name comes from LocDtMovimento, not from either mask.
        locnmArquivo.Value = "CGED" & Year(LocDtMovimento) & ".M" & VBLibrary.VB6Methods.Format6(Month(LocDtMovimento), "00", 0, 0)
        cmdAchaArquivo.Filter = "Arquivos CAGED(" & locnmArquivo.Value & ")|" & locnmArquivo.Value & "|Todos Arquivos (*.*)|*.*"
        cmdAchaArquivo.FilterIndex = 1
        cmdAchaArquivo.CancelError = True
        cmdAchaArquivo.DefaultExt = ".M" & VBLibrary.VB6Methods.Format6(Month(LocDtMovimento), "00", 0, 0)
        ' Opens in the last chosen directory, or the application folder if none is stored.
        cmdAchaArquivo.InitDir = If(locnmDir <> "", locnmDir, VBLibrary.VB6Methods.App6.Path)
        cmdAchaArquivo.FileName = ""
        cmdAchaArquivo.DialogTitle = "Salvar Como"
        cmdAchaArquivo.Action = 2

        If Err.Number = 0 Then
            txtNmArquivo.Text = cmdAchaArquivo.FileName
            Dim locPoslDir As Short

            locnmDir = " "
            locnmArquivo.Value = " "

            ' Scanning from the end finds the last backslash. For "C:\dados\CGED2015.M03", the
            ' directory becomes "C:\dados\" and the file name becomes "CGED2015.M03".
            For locPoslDir = VBLibrary.VB6Methods.Len6(txtNmArquivo.Text) To 1 Step -1
                If InStr(locPoslDir, txtNmArquivo.Text, "\", CompareMethod.Text) > 0 Then
                    locnmDir = Mid(txtNmArquivo.Text, 1, InStr(locPoslDir, txtNmArquivo.Text, "\", CompareMethod.Text))
                    locnmArquivo.Value = Mid(txtNmArquivo.Text, VBLibrary.VB6Methods.Len6(locnmDir) + 1, VBLibrary.VB6Methods.Len6(txtNmArquivo.Text))
                    Exit For

                End If
            Next locPoslDir

            If locnmArquivo.Value = "" Then
                locnmArquivo.Value = txtNmArquivo.Text
            End If
        End If
        supVoltaCampo(txtNmArquivo)
    End Sub
End Class
