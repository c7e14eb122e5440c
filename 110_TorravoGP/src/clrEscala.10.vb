' Form-controller logic for a schedule of per-day hour entries held in LocEscala, whose count
' comes from mskNrDias and which is shown in trgEscala. Leave handlers check the hour text boxes,
' turn blanks into "0,00" and, for the monthly fields, call AtualizaHorasGrid. ValorRepouso gives
' each rest day the average hours of the worked days before it, writing those values back into
' LocEscala. ValorMensalSemanal reads the worked days in LocEscala to compute the monthly and
' weekly text boxes, then locks or unlocks the monthly fields. Every handler sends failures to
' supTrataErro with the VB Err object rather than the caught exception.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary.ExtensionMethods
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports VBLibrary.VB6Methods

Partial Public Class clrEscala
    Inherits SUControlador

    Private LocDsConteudo As String = ""
    Dim LocStringParametrosEscala As String = ""

    Public WithEvents cmdAnterior As ISUCommandButton

    ''' <summary>
    ''' The required-field check runs only if supValidaCampo passes, and each check ends the handler
    ''' on its first failure.
    ''' </summary>
    Public Sub txtDsEscala_Leave()
        Try

            If supValidaCampo(txtDsEscala) = False Then
                Exit Sub
            End If

            If supCampoPreenchido(txtDsEscala) = False Then
                Exit Sub
            End If

        Catch ex As Exception
            Call supTrataErro(Err)
        End Try
    End Sub

    Public Sub txtdsRevezamento_Leave()
        Try

            If supValidaCampo(txtdsRevezamento) = False Then
                Exit Sub
            End If

        Catch ex As Exception
            Call supTrataErro(Err)
        End Try
    End Sub


    ''' <summary>
    ''' Passes only KeyCode to supVerificaTeclasEspeciais; Shift is ignored. The other hour fields'
    ''' KeyDown handlers follow the same pattern.
    ''' </summary>
    Public Sub txtHrAdicNoturnoMensal_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try

            Call supVerificaTeclasEspeciais(txtHrAdicNoturnoMensal, KeyCode)

        Catch ex As Exception
            Call supTrataErro(Err)
        End Try
    End Sub

    Public Sub txtHrAdicNoturnoMensal_Leave()
        Try

            ' Validation runs before the blank default, so an empty field is checked first and
            ' only then becomes "0,00" (comma decimal) before AtualizaHorasGrid is called.
            If supValidaCampo(txtHrAdicNoturnoMensal) = False Then
                Exit Sub
            End If

            If txtHrAdicNoturnoMensal.Text = "" Then
                txtHrAdicNoturnoMensal.Text = "0,00"
            End If

            Call AtualizaHorasGrid()

        Catch ex As Exception
            Call supTrataErro(Err)
        End Try
    End Sub


    Public Sub txtHrExcDiurnaMensal_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try

            Call supVerificaTeclasEspeciais(txtHrExcDiurnaMensal, KeyCode)

        Catch ex As Exception
            Call supTrataErro(Err)
        End Try
    End Sub

    Public Sub txtHrExcDiurnaMensal_Leave()
        Try

            If supValidaCampo(txtHrExcDiurnaMensal) = False Then
                Exit Sub
            End If

            If txtHrExcDiurnaMensal.Text = "" Then
                txtHrExcDiurnaMensal.Text = "0,00"
            End If

            Call AtualizaHorasGrid()

        Catch ex As Exception
            Call supTrataErro(Err)
        End Try
    End Sub


    Public Sub txtHrExcNoturnaMensal_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try

            Call supVerificaTeclasEspeciais(txtHrExcNoturnaMensal, KeyCode)

        Catch ex As Exception
            Call supTrataErro(Err)
        End Try
    End Sub

    Public Sub txtHrExcNoturnaMensal_Leave()
        Try

            If supValidaCampo(txtHrExcNoturnaMensal) = False Then
                Exit Sub
            End If

            If txtHrExcNoturnaMensal.Text = "" Then
                txtHrExcNoturnaMensal.Text = "0,00"
            End If

            Call AtualizaHorasGrid()

        Catch ex As Exception
            Call supTrataErro(Err)
        End Try
    End Sub


    Public Sub txtHrMensal_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try

            Call supVerificaTeclasEspeciais(txtHrMensal, KeyCode)

        Catch ex As Exception
            Call supTrataErro(Err)
        End Try
    End Sub

    Public Sub txtHrMensal_Leave()
        Try

            ' Here the blank default comes before any check, so the numeric comparison below never
            ' sees an empty string.
            If txtHrMensal.Text = "" Then
                txtHrMensal.Text = "0,00"
            End If

            ' With Option Strict Off, the text is converted to Double using the current culture
            ' before it is compared with 220; under a comma-decimal culture "221,00" becomes 221,
            ' which shows the message and returns focus. This cap runs before supValidaCampo.
            If txtHrMensal.Text > 220 Then
                Call supSMsgBox("Hora mensal não pode ultrapassar 220 horas.", vbExclamation)
                Call supVoltaCampo(txtHrMensal)
                Exit Sub
            End If

            If supValidaCampo(txtHrMensal) = False Then
                Exit Sub
            End If

            If supCampoPreenchido(txtHrMensal) = False Then
                Exit Sub
            End If

            Call AtualizaHorasGrid()

        Catch ex As Exception
            Call supTrataErro(Err)
        End Try
    End Sub


    Public Sub txtHrSemanal_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try

            Call supVerificaTeclasEspeciais(txtHrSemanal, KeyCode)

        Catch ex As Exception
            Call supTrataErro(Err)
        End Try
    End Sub

    Public WithEvents txtHrSemanal As ISUMask
    ''' <summary>
    ''' Unlike the monthly fields, leaving the weekly field does not call AtualizaHorasGrid.
    ''' </summary>
    Public Sub txtHrSemanal_Leave()
        Try

            If supValidaCampo(txtHrSemanal) = False Then
                Exit Sub
            End If

            If txtHrSemanal.Text = "" Then
                txtHrSemanal.Text = "0,00"
            End If

        Catch ex As Exception
            Call supTrataErro(Err)
        End Try
    End Sub


    ''' <summary>
    ''' Scales the average hours per worked day to a 30-day month for each of the four hour kinds,
    ''' then sets the weekly value to one fifth of the monthly one.
    ''' </summary>
    Private Sub ValorMensalSemanal()
        Dim qtdDiasMes As Short = 0
        Dim somaDiurnas As Decimal = 0
        Dim somaNoturnas As Decimal = 0
        Dim somaDiurnasExcede As Decimal = 0
        Dim somaNoturnasExcede As Decimal = 0

        ' Skips rest days and days with blank diurnal hours, so qtdDiasMes counts only filled
        ' worked days.
        For x = 0 To mskNrDias.Text - 1
            If LocEscala(x).cdSituacao <> "Repouso" Then
                If Trim(LocEscala(x).nrHorasDiurnas) <> "" Then
                    somaDiurnas = somaDiurnas + LocEscala(x).nrHorasDiurnas
                    somaNoturnas = somaNoturnas + LocEscala(x).nrHorasNoturnas
                    somaDiurnasExcede = somaDiurnasExcede + LocEscala(x).nrHorasDiurnasExcede
                    somaNoturnasExcede = somaNoturnasExcede + LocEscala(x).nrhorasNoturnasExcede
                    qtdDiasMes = qtdDiasMes + 1
                End If
            End If
        Next x

        ' When no diurnal hours were found, the divisor becomes 30, so each "average times 30"
        ' equals the plain sum (12 nocturnal hours gives 12/30*30 = 12.00) and no division by zero
        ' occurs.
        If somaDiurnas = 0 Then
            qtdDiasMes = 30
            somaDiurnas = 0
        End If

        If qtdDiasMes <> 0 Then

            ' Example: 22 worked days totalling 176 diurnal hours gives 176/22*30 = 240.00. A
            ' result of 1000 or more shows a message and leaves txtHrMensal unchanged, while the
            ' other fields are still overwritten.
            If Format6((somaDiurnas / qtdDiasMes) * 30, "###0.00") >= 1000 Then
                supSMsgBox("Quantidade de horas inválida.", vbExclamation)
            Else
                txtHrMensal.Text = Format6((somaDiurnas / qtdDiasMes) * 30, "###0.00")
            End If

            txtHrAdicNoturnoMensal.Text = Format6((somaNoturnas / qtdDiasMes) * 30, "###0.00")
            txtHrExcDiurnaMensal.Text = Format6((somaDiurnasExcede / qtdDiasMes) * 30, "###0.00")
            txtHrExcNoturnaMensal.Text = Format6((somaNoturnasExcede / qtdDiasMes) * 30, "###0.00")
            ' Uses the current text of txtHrMensal, so 240.00 becomes 48.00 here.
            txtHrSemanal.Text = Format6(txtHrMensal.Text / 5, "0.00")
        End If

        ' Val reads only up to the first non-numeric character, so "240,00" gives 240. A zero
        ' result unlocks the four monthly fields for manual entry, and any other result locks
        ' them.
        If Val(txtHrMensal.Text) = 0 Then
            txtHrMensal.Enabled = True
            txtHrAdicNoturnoMensal.Enabled = True
            txtHrExcDiurnaMensal.Enabled = True
            txtHrExcNoturnaMensal.Enabled = True
        Else
            txtHrMensal.Enabled = False
            txtHrAdicNoturnoMensal.Enabled = False
            txtHrExcDiurnaMensal.Enabled = False
            txtHrExcNoturnaMensal.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' For each rest day x, walks backward through earlier days and adds up the hours of filled
    ''' days until it reaches the previous rest day.
    ''' </summary>
    Private Sub ValorRepouso()
        Dim idxAnterior As Short
        Dim y As Short
        Dim Z As Short
        Dim ZZ As Short

        Dim ValorLido As Double
        Dim ValorLido1 As Double
        Dim ValorLido2 As Double
        Dim ValorLido3 As Double

        For x = 0 To mskNrDias.Text - 1
            If LocEscala(x).cdSituacao = "Repouso" Then
                Z = x
                y = x
                ValorLido = 0
                ValorLido1 = 0
                ValorLido2 = 0
                ValorLido3 = 0
                ZZ = 0
                ' Example: rest days 3 and 7 with days 4, 5 and 6 at 8, 8 and 6 diurnal hours. For
                ' x = 7 the walk sums 22 over three days, stops at day 3, and stores 22/3 =
                ' 7.3333.
                Do
                    y = y - 1
                    ' Wraps from index 0 to UBound(LocEscala,1) - 1, so the first rest day
                    ' averages the days at the end of the array. The walk can reach x itself after
                    ' a full wrap.
                    If y < 0 Then
                        y = VB6ArrayMethods.UBound6(LocEscala, 1) - 1
                    End If
                    If LocEscala(y).cdSituacao = "Repouso" And Trim(LocEscala(y).cdSituacao) <> "" Then
                        ' ZZ > 0 means at least one filled day lay between the two rest days. This
                        ' rest day then becomes the source that later back-to-back rest days copy.
                        If ZZ > 0 Then
                            LocEscala(Z).nrHorasDiurnas = Format6(ValorLido / ZZ, "0.0000")
                            LocEscala(Z).nrHorasNoturnas = Format6(ValorLido1 / ZZ, "0.0000")
                            LocEscala(Z).nrHorasDiurnasExcede = Format6(ValorLido2 / ZZ, "0.0000")
                            LocEscala(Z).nrhorasNoturnasExcede = Format6(ValorLido3 / ZZ, "0.0000")
                            LocEscala(Z).cdHorario = Format6(0, "0")
                            idxAnterior = Z
                        Else
                            ' No filled day was found between the two rest days, so the values are
                            ' copied from idxAnterior. idxAnterior holds the last rest day
                            ' averaged in this pass and starts at 0.
                            LocEscala(Z).nrHorasDiurnas = Format6(LocEscala(idxAnterior).nrHorasDiurnas, "0.0000")
                            LocEscala(Z).nrHorasNoturnas = Format6(LocEscala(idxAnterior).nrHorasNoturnas, "0.0000")
                            LocEscala(Z).nrHorasDiurnasExcede = Format6(LocEscala(idxAnterior).nrHorasDiurnasExcede, "0.0000")
                            LocEscala(Z).nrhorasNoturnasExcede = Format6(LocEscala(idxAnterior).nrhorasNoturnasExcede, "0.0000")
                            LocEscala(Z).cdHorario = Format6(0, "0")
                        End If
                        ' Grid rows are offset by one from the array index, so day Z is repainted
                        ' as row Z + 1.
                        trgEscala.Refresh(Z + 1)
                        Exit Do
                    Else
                        If Trim(LocEscala(y).nrHorasDiurnas) <> "" Then
                            ValorLido = ValorLido + LocEscala(y).nrHorasDiurnas
                            ValorLido1 = ValorLido1 + LocEscala(y).nrHorasNoturnas
                            ValorLido2 = ValorLido2 + LocEscala(y).nrHorasDiurnasExcede
                            ValorLido3 = ValorLido3 + LocEscala(y).nrhorasNoturnasExcede
                            ZZ = ZZ + 1
                        End If
                    End If
                Loop

            End If
        Next x
    End Sub

    ''' <summary>
    ''' Hands the owning form to the SUControlador base constructor.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

End Class
