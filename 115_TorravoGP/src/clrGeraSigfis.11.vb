' Supports a screen that writes text files chosen by check boxes (PESSOAL, BENEFPEN, PROVAPO,
' CARGO, BOLSA) using data from the database. Two helpers cut text down to ASCII letters, digits
' and single spaces. Two lookup helpers read the Lotacao and TipoAdmissao tables through
' supCreateRecordset. The Enter, KeyPress and Leave handlers of the file-name box share the
' glfNmDir and glfNmArquivo fields: Enter proposes a full path from the checked type, and Leave
' splits the typed path back into folder and name, enabling the Gera button only when both are
' valid. ValidaTela gates generation on the competence month and a file selection.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports SUControls
Imports GP.Comum
Imports SULibrary

Partial Public Class clrGeraSigfis
    Inherits SUControlador


    ''' <summary>
    ''' Builds the result one character at a time and keeps only ASCII letters (in their original
    ''' case), digits and single spaces, turning dots into spaces; for example "A.B  C-1" becomes "A
    ''' B C1".
    ''' </summary>
    Private Function LimpaCampo(ByVal parCampo As Object) As String
        Dim Antes As Integer
        Dim Agora As String
        LimpaCampo = ""
        Agora = ""
        For Antes = 1 To Len6((parCampo))
            ' When a space is followed by another space it is skipped, so only the last space of a
            ' run survives. Mid past the end returns "", so a single trailing space is still kept.
            If Mid(parCampo, Antes, 1) = " " AndAlso Mid((parCampo), Antes + 1, 1) = " " Then
            Else
                If Mid(parCampo, Antes, 1) = " " Then
                    Agora = Agora & Mid(parCampo, Antes, 1)
                End If
                ' The dot itself is never copied. A dot before a non-space adds a space, while a
                ' dot before a space adds nothing, so both "A.B" and "A. B" give "A B"; a dot at
                ' the very end leaves a trailing space.
                If Mid(parCampo, Antes, 1) = "." AndAlso Not Mid((parCampo), Antes + 1, 1) = " " Then
                    Agora = Agora & " "
                End If
                If Mid(parCampo, Antes, 1) = "0" Or Mid(parCampo, Antes, 1) = "1" Or Mid(parCampo, Antes, 1) = "2" Or Mid(parCampo, Antes, 1) = "3" Or Mid(parCampo, Antes, 1) = "4" Or Mid(parCampo, Antes, 1) = "5" Or Mid(parCampo, Antes, 1) = "6" Or Mid(parCampo, Antes, 1) = "7" Or Mid(parCampo, Antes, 1) = "8" Or Mid(parCampo, Antes, 1) = "9" Then
                    Agora = Agora & Mid(parCampo, Antes, 1)
                End If
                ' UCase is used only for the comparison and the original character is appended.
                ' Accented letters, punctuation and other symbols match no test and are dropped.
                If UCase(Mid(parCampo, Antes, 1)) = "A" Or UCase(Mid(parCampo, Antes, 1)) = "B" Or UCase(Mid(parCampo, Antes, 1)) = "C" Or UCase(Mid(parCampo, Antes, 1)) = "D" Or UCase(Mid(parCampo, Antes, 1)) = "E" Or UCase(Mid(parCampo, Antes, 1)) = "F" Or UCase(Mid(parCampo, Antes, 1)) = "G" Or UCase(Mid(parCampo, Antes, 1)) = "H" Or UCase(Mid(parCampo, Antes, 1)) = "I" Or UCase(Mid(parCampo, Antes, 1)) = "J" Or UCase(Mid(parCampo, Antes, 1)) = "K" Or UCase(Mid(parCampo, Antes, 1)) = "L" Or UCase(Mid(parCampo, Antes, 1)) = "M" Or UCase(Mid(parCampo, Antes, 1)) = "N" Or UCase(Mid(parCampo, Antes, 1)) = "O" Then
                    Agora = Agora & Mid(parCampo, Antes, 1)
                End If
                If UCase(Mid(parCampo, Antes, 1)) = "P" Or UCase(Mid(parCampo, Antes, 1)) = "Q" Or UCase(Mid(parCampo, Antes, 1)) = "R" Or UCase(Mid(parCampo, Antes, 1)) = "S" Or UCase(Mid(parCampo, Antes, 1)) = "T" Or UCase(Mid(parCampo, Antes, 1)) = "U" Or UCase(Mid(parCampo, Antes, 1)) = "V" Or UCase(Mid(parCampo, Antes, 1)) = "W" Or UCase(Mid(parCampo, Antes, 1)) = "X" Or UCase(Mid(parCampo, Antes, 1)) = "Y" Or UCase(Mid(parCampo, Antes, 1)) = "Z" Then
                    Agora = Agora & Mid(parCampo, Antes, 1)
                End If
            End If
        Next
        LimpaCampo = Agora
    End Function

    ''' <summary>
    ''' Same filtering as LimpaCampo except that digits are dropped as well, so "Jo4o  Silva"
    ''' becomes "Joo Silva".
    ''' </summary>
    Private Function LimpaNome(ByVal parCampo As Object) As String
        Dim Antes As Integer
        Dim Agora As String
        LimpaNome = ""
        Agora = ""
        For Antes = 1 To Len6((parCampo))
            If Mid(parCampo, Antes, 1) = " " AndAlso Mid((parCampo), Antes + 1, 1) = " " Then
            Else
                If Mid(parCampo, Antes, 1) = " " Then
                    Agora = Agora & Mid(parCampo, Antes, 1)
                End If
                If Mid(parCampo, Antes, 1) = "." AndAlso Not Mid((parCampo), Antes + 1, 1) = " " Then
                    Agora = Agora & " "
                End If
                If UCase(Mid(parCampo, Antes, 1)) = "A" Or UCase(Mid(parCampo, Antes, 1)) = "B" Or UCase(Mid(parCampo, Antes, 1)) = "C" Or UCase(Mid(parCampo, Antes, 1)) = "D" Or UCase(Mid(parCampo, Antes, 1)) = "E" Or UCase(Mid(parCampo, Antes, 1)) = "F" Or UCase(Mid(parCampo, Antes, 1)) = "G" Or UCase(Mid(parCampo, Antes, 1)) = "H" Or UCase(Mid(parCampo, Antes, 1)) = "I" Or UCase(Mid(parCampo, Antes, 1)) = "J" Or UCase(Mid(parCampo, Antes, 1)) = "K" Or UCase(Mid(parCampo, Antes, 1)) = "L" Or UCase(Mid(parCampo, Antes, 1)) = "M" Or UCase(Mid(parCampo, Antes, 1)) = "N" Or UCase(Mid(parCampo, Antes, 1)) = "O" Then
                    Agora = Agora & Mid(parCampo, Antes, 1)
                End If
                If UCase(Mid(parCampo, Antes, 1)) = "P" Or UCase(Mid(parCampo, Antes, 1)) = "Q" Or UCase(Mid(parCampo, Antes, 1)) = "R" Or UCase(Mid(parCampo, Antes, 1)) = "S" Or UCase(Mid(parCampo, Antes, 1)) = "T" Or UCase(Mid(parCampo, Antes, 1)) = "U" Or UCase(Mid(parCampo, Antes, 1)) = "V" Or UCase(Mid(parCampo, Antes, 1)) = "W" Or UCase(Mid(parCampo, Antes, 1)) = "X" Or UCase(Mid(parCampo, Antes, 1)) = "Y" Or UCase(Mid(parCampo, Antes, 1)) = "Z" Then
                    Agora = Agora & Mid(parCampo, Antes, 1)
                End If
            End If
        Next
        LimpaNome = Agora
    End Function

    ''' <summary>
    ''' Climbs the Lotacao hierarchy from glfCdOrgao, one mask level per pass, until it reaches a
    ''' row whose nrNivel is at or above the break level glfInQuebra. It leaves the result in
    ''' glfCdOrgao and glfNivel.
    ''' </summary>
    Private Sub ProcuraOrgaoPai()

        Dim rdoLota As DAORecordset = Nothing

        Try
            Do While True
                'Encontra o órgao intermediário do órgão passado
                glfCdOrgao = supDesceNivelMascara(glfCdOrgao, glfMascara)

                ' Single quotes are doubled so the code can sit inside the SQL literal. If the
                ' query fails, the routine returns with glfCdOrgao already moved up one level and
                ' glfNivel unchanged.
                If Not supCreateRecordset("SELECT * FROM Lotacao WHERE cdLotacao = '" & Replace(CStr(glfCdOrgao), "'", "''") & "'", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSomenteLeitura, glbPlataforma, rdoLota) Then
                    Exit Sub
                End If
                ' When no row matches, the loop ends with glfCdOrgao holding the derived code even
                ' though Lotacao has no such entry.
                If rdoLota.EOF Then
                    Exit Do
                End If

                glfCdOrgao = rdoLota("cdLotacao").Value

                'NIVEL LOTACAO
                glfNivel = rdoLota("nrNivel").Value

                ' Lower numbers are treated as higher levels here: climbing stops as soon as the
                ' level is less than or equal to glfInQuebra.
                If glfNivel <= glfInQuebra Then
                    Exit Do
                End If

                ' Closed before the next pass because the next supCreateRecordset call assigns a
                ' new recordset. The Finally block closes the one still open when the loop exits.
                rdoLota.Close()
            Loop
        Finally
            If Not rdoLota Is Nothing Then
                rdoLota.Close()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Returns CdAdmissaoTCE for the given admission code, or "" when the query fails or no row
    ''' matches.
    ''' </summary>
    Private Function TipoAdmissao(ByVal PAdmissao As Object) As Object

        Dim rdoAdmissao As DAORecordset = Nothing

        Try
            ' Val turns the argument into a number, so non-numeric input searches for code 0 and
            ' never adds text to the SQL.
            If Not supCreateRecordset("SELECT * FROM TipoAdmissao" & " WHERE CdAdmissao = " & Val(PAdmissao), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSomenteLeitura, glbPlataforma, rdoAdmissao) Then
                TipoAdmissao = ""
                Exit Function
            End If
            If Not rdoAdmissao.EOF Then
                TipoAdmissao = rdoAdmissao("CdAdmissaoTCE").Value
                Exit Function
            End If
            TipoAdmissao = ""
        Finally
            If Not rdoAdmissao Is Nothing Then
                rdoAdmissao.Close()
            End If
        End Try

    End Function

    Public Sub txtnmArquivo_Enter()

        Try

            ' A path is proposed only when both the stored name and the box are blank, so a name
            ' the user entered earlier is never overwritten.
            If Trim(glfNmArquivo) = "" And Trim(txtnmArquivo.Text) = "" Then

                ' The first checked box wins, in this order: Pessoal, Pensao, ProventoPensao,
                ' Cargos, Bolsa.
                If chkPessoal.Value Then
                    glfNmArquivo = "PESSOAL.TXT"
                ElseIf chkPensao.Value Then
                    glfNmArquivo = "BENEFPEN.TXT"
                ElseIf chkProventoPensao.Value Then
                    glfNmArquivo = "PROVAPO.TXT"
                ElseIf chkCargos.Value Then
                    glfNmArquivo = "CARGO.TXT"
                ElseIf chkBolsa.Value Then
                    glfNmArquivo = "BOLSA.TXT"
                Else
                    supSMsgBox("Tipo de arquivo não selecionado.", vbOKOnly + vbExclamation)
                    supVoltaCampo(chkPessoal)
                    txtnmArquivo.Clear()
                    Exit Sub
                End If

                ' The comparison ignores case, so the default names, which already end in .TXT,
                ' are left unchanged.
                If InStr(1, glfNmArquivo, ".txt", CompareMethod.Text) <= 0 Then
                    glfNmArquivo = glfNmArquivo & ".txt"
                End If

                If glfNmDir = "" Then
                    glfNmDir = VB6VariantMethods.CurDir6("")
                End If

                ' Adds a separator only when the folder lacks one, so a root such as "C:\" does
                ' not get a double backslash.
                If Right(glfNmDir, 1) = "\" Then
                    txtnmArquivo.Text = glfNmDir & Trim(glfNmArquivo)
                Else
                    txtnmArquivo.Text = glfNmDir & "\" & Trim(glfNmArquivo)
                End If
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Lets through only characters that can form a path: Backspace, Tab, '.', digits, ':', '\' and
    ''' ASCII letters. Every other key is cancelled by setting KeyAscii to 0, so spaces, '_' and '-'
    ''' cannot be typed.
    ''' </summary>
    Public Sub txtNMArquivo_KeyPress(ByRef KeyAscii As Short)

        Try

            Select Case KeyAscii


                ' Keys.Back and Keys.Tab have the values 8 and 9, which are the same as their
                ' character codes; 46 is '.'.
                Case System.Windows.Forms.Keys.Back, System.Windows.Forms.Keys.Tab, 46
                    'permite essas teclas.
                Case Is < 48
                    KeyAscii = 0
                Case Is > 57
                    If KeyAscii <> 58 Then  ':
                        If KeyAscii < 65 Or KeyAscii > 90 Then  'A - Z
                            If KeyAscii <> 92 Then  '\
                                If KeyAscii < 97 Or KeyAscii > 122 Then  'a - z
                                    KeyAscii = 0
                                End If
                            End If
                        End If
                    End If
            End Select

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub txtNMArquivo_Leave()
        Dim pos As Integer

        Try

            If Not supValidaCampo(txtnmArquivo) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(txtnmArquivo) Then
                Exit Sub
            End If

            ' The check looks for ".txt" anywhere in the text, not only at the end.
            If InStr(1, txtnmArquivo.Text, ".txt", CompareMethod.Text) <= 0 Then
                txtnmArquivo.Text = txtnmArquivo.Text & ".txt"
            End If

            ' Both fields are reset so that a path with no backslash leaves them as a single
            ' space.
            glfNmDir = " "
            glfNmArquivo = " "

            ' InStr(pos, ...) finds the first backslash at or after pos, so scanning backwards
            ' stops at the last one. For "C:\DADOS\PESSOAL.txt", the scan hits pos 9, giving
            ' glfNmDir "C:\DADOS\" and glfNmArquivo "PESSOAL.txt".
            For pos = Len6(txtnmArquivo.Text) To 1 Step -1
                If InStr(pos, txtnmArquivo.Text, "\", CompareMethod.Text) > 0 Then
                    glfNmDir = Mid(txtnmArquivo.Text, 1, InStr(pos, txtnmArquivo.Text, "\", CompareMethod.Text))
                    glfNmArquivo = Mid(txtnmArquivo.Text, Len6(glfNmDir) + 1, Len6(txtnmArquivo.Text))
                    Exit For
                End If
            Next pos

            If InStr(1, glfNmArquivo, ".txt", CompareMethod.Text) <= 0 Then
                glfNmArquivo = glfNmArquivo & ".txt"
            End If

            ' A trimmed name shorter than 5 characters has nothing before ".txt". A path with no
            ' backslash ends here too: the name " " becomes " .txt", which trims to 4 characters.
            If Len6(Trim(glfNmArquivo)) < 5 Then
                supSMsgBox("Nome do arquivo não informado.", vbOKOnly + vbExclamation)
                supVoltaCampo(txtnmArquivo)
                Exit Sub
            End If

            ' Dir6 with vbDirectory returns "" when the folder does not exist.
            If Dir6(Trim(glfNmDir), vbDirectory) = "" Or Trim(glfNmDir) = "" Then
                supSMsgBox("O caminho informado é inválido.", vbOKOnly + vbExclamation)

                supVoltaCampo(txtnmArquivo)
                Exit Sub
            End If

            ' CBool(-1) is True. The button is enabled only after both the name check and the
            ' folder check pass.
            sbbButtonBar.Buttons("Gera").Enabled = CBool(-1)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Returns -1 (True) when the screen is ready for generation and 0 otherwise. Each failure
    ''' shows a message or leaves the result at 0.
    ''' </summary>
    Private Function ValidaTela() As Short


        ValidaTela = 0

        If glfTemErro = ConsisteData("MskDtCompetencia") Then Exit Function

        ' The mask holds month and year only, so the day is fixed to the first of that month.
        glfDtCompetencia = CDate6("01" & "/" & mskdtCompetencia.FormattedText)

        ' At least one of the five file types must be checked.
        If chkPensao.Value = System.Windows.Forms.CheckState.Unchecked And chkPessoal.Value = System.Windows.Forms.CheckState.Unchecked And chkProventoPensao.Value = System.Windows.Forms.CheckState.Unchecked And chkCargos.Value = System.Windows.Forms.CheckState.Unchecked And chkBolsa.Value = System.Windows.Forms.CheckState.Unchecked Then
            supSMsgBox("Selecione algum arquivo.", vbOKOnly + vbExclamation)
            Exit Function
        End If


        ValidaTela = -1

    End Function

End Class
