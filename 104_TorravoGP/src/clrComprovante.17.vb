' Handles the field events of a form that selects a range of registration numbers (initial and
' final), an output file name and an annual income value. Entering a registration field strips its
' check-digit hyphen so the user edits bare digits, and key presses are limited to digits and
' backspace. Leaving the field masks the value as "######-#", copies the bare digits into
' glbCdMatricula and runs Objeto_Consistir_Campo_TxtCdMatricula. The field is then redisplayed
' from glbCdMatricula, and its number is kept in loccdMatriculaInicial or loccdMatriculaFinal.
' VerificaArquivo splits a path into locNmDir and locNmArquivo, which txtnmArquivo_Enter later
' reuses to rebuild the default file path.
Imports VBLibrary
Imports VB = Microsoft.VisualBasic
Imports SUControls
Imports SULibrary

Partial Public Class clrComprovante
    Inherits SULibrary.SUControlador

    ' Variáveis Locais (utilizadas para tirar enter inserido no memo)

    Public Sub txtMatriculaFinal_Enter()
        Try

            mskSequenciaFinal.Description = ""

            ' Only the presence of a hyphen is tested, and the character before the last one is
            ' the one dropped. For example, "123456-7" (length 8) becomes Mid(1,6) "123456" plus
            ' Mid(8,1) "7", giving "1234567".
            locLen = InStr(1, txtMatriculaFinal.Text, "-")
            If locLen <> 0 Then
                txtMatriculaFinal.Text = Mid(txtMatriculaFinal.Text, 1, Len6(txtMatriculaFinal.Text) - 2) & Mid(txtMatriculaFinal.Text, Len6(txtMatriculaFinal.Text), 1)
            End If
        Catch ex As System.Exception
            supTrataErro(Err)
        End Try
    End Sub

    Public Sub txtMatriculaFinal_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            Select Case KeyCode

            End Select
        Catch ex As System.Exception
            supTrataErro(Err)
        End Try
    End Sub

    Public Sub txtMatriculaFinal_KeyPress(ByRef KeyAscii As Short)
        Try
            ' Backspace (code 8) is let through first, because the digit test below would
            ' otherwise discard it.
            If KeyAscii = vbKeyBack Then
                Exit Sub
            End If

            If KeyAscii < Asc("0") Or KeyAscii > Asc("9") Then
                ' Setting KeyAscii to 0 cancels the typed character.
                KeyAscii = 0
            End If
        Catch ex As System.Exception
            supTrataErro(Err)
        End Try
    End Sub

    Public Sub txtMatriculaFinal_Leave()
        Try
            If supValidaCampo(Me.txtMatriculaFinal) = False Then Exit Sub

            ' An empty value skips masking because its length is not above 1, and "99999999" skips
            ' it because its length is not below 8. Both then reach the open-end test unchanged.
            If Len6(txtMatriculaFinal.Text) > 1 And Len6(txtMatriculaFinal.Text) < 8 Then
                txtMatriculaFinal.Text = Format6(txtMatriculaFinal.Text, "######-#")
            End If

            'Se o "Fim" do Intervalo estiver vazio ou 99999999 atribui
            '9999999 (maior matricula) ao fim
            If (txtMatriculaFinal.Text = "" Or txtMatriculaFinal.Text = "99999999") Then
                ' An open-ended final bound becomes the highest registration number with sequence
                ' 99, and the field is left without running the consistency check.
                txtMatriculaFinal.Text = "9999999"
                Me.mskSequenciaFinal.Text = "99"
                Exit Sub
            End If

            If supCampoPreenchido(txtMatriculaFinal) = False Then Exit Sub

            locLen = InStr(1, txtMatriculaFinal.Text, "-")
            If locLen <> 0 Then
                ' glbCdMatricula is only reassigned when a hyphen is present. Without one, it
                ' keeps whatever value it already held, and that value is what gets checked and
                ' redisplayed.
                glbCdMatricula = Mid(txtMatriculaFinal.Text, 1, Len6(txtMatriculaFinal.Text) - 2) & Mid(txtMatriculaFinal.Text, Len6(txtMatriculaFinal.Text), 1)
            End If

            ' GlbDarExitSub is cleared first, so an "S" seen afterwards can only have been set by
            ' the consistency call.
            GlbDarExitSub = ""
            Objeto_Consistir_Campo_TxtCdMatricula(Me.Form)

            txtMatriculaFinal.Text = Format6(glbCdMatricula, "######-#")

            ' A nonzero contract sequence left by the consistency call is copied into the matching
            ' sequence field.
            If glbSqContrato <> 0 Then
                mskSequenciaFinal.Text = glbSqContrato
            End If

            If GlbDarExitSub = "S" Then
                txtMatriculaFinal.Enabled = True
            End If

            'RECEPÇÃO
            loccdMatriculaFinal = Val(glbCdMatricula)

        Catch ex As System.Exception
            supTrataErro(Err)
        End Try
    End Sub

    Public Sub txtMatriculaInicial_Enter()
        Try

            mskSequenciaInicial.Description = ""

            locLen = InStr(1, txtMatriculaInicial.Text, "-")
            If locLen <> 0 Then
                txtMatriculaInicial.Text = Mid(txtMatriculaInicial.Text, 1, Len6(txtMatriculaInicial.Text) - 2) & Mid(txtMatriculaInicial.Text, Len6(txtMatriculaInicial.Text), 1)
            End If
        Catch ex As System.Exception
            supTrataErro(Err)
        End Try
    End Sub

    Public Sub txtMatriculaInicial_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            Select Case KeyCode

            End Select
        Catch ex As System.Exception
            supTrataErro(Err)
        End Try
    End Sub

    Public Sub txtMatriculaInicial_KeyPress(ByRef KeyAscii As Short)
        Try
            If KeyAscii = vbKeyBack Then
                Exit Sub
            End If

            If KeyAscii < Asc("0") Or KeyAscii > Asc("9") Then
                KeyAscii = 0
            End If
        Catch ex As System.Exception
            supTrataErro(Err)
        End Try
    End Sub

    Public Sub txtMatriculaInicial_Leave()
        Try

            If supValidaCampo(Me.txtMatriculaInicial) = False Then Exit Sub

            ' Unlike the final field, this field must be filled before any masking is done, and
            ' its length test uses the trimmed text.
            If supCampoPreenchido(txtMatriculaInicial) = False Then Exit Sub

            If Len6(Trim(txtMatriculaInicial.Text)) > 1 And Len6(txtMatriculaInicial.Text) < 8 Then
                txtMatriculaInicial.Text = Format6(txtMatriculaInicial.Text, "######-#")
            End If

            locLen = InStr(1, txtMatriculaInicial.Text, "-")
            If locLen <> 0 Then
                glbCdMatricula = Mid(txtMatriculaInicial.Text, 1, Len6(txtMatriculaInicial.Text) - 2) & Mid(txtMatriculaInicial.Text, Len6(txtMatriculaInicial.Text), 1)
            End If

            GlbDarExitSub = ""
            Objeto_Consistir_Campo_TxtCdMatricula(Me.Form)

            txtMatriculaInicial.Text = Format6(glbCdMatricula, "######-#")

            If glbSqContrato <> 0 Then
                mskSequenciaInicial.Text = glbSqContrato
            End If

            If GlbDarExitSub = "S" Then
                txtMatriculaInicial.Enabled = True
            End If

            'RECEPÇÃO
            loccdMatriculaInicial = Val(glbCdMatricula)

        Catch ex As System.Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds LocEnter one character at a time, leaving out carriage returns, line feeds,
    ''' backspaces and tabs. For example, "A" &amp; vbCrLf &amp; "B" becomes "AB".
    ''' </summary>
    Private Sub TiraEnter()
        Dim i As Short
        Dim LocEnterBkp As String

        LocEnterBkp = ""

        For i = 1 To Len6(LocEnter)
            If Mid(LocEnter, i, 1) = Chr(13) Or Mid(LocEnter, i, 1) = Chr(10) Or Mid(LocEnter, i, 1) = Chr(8) Or Mid(LocEnter, i, 1) = vbTab Then
                glbSQL = glbSQL
            Else
                LocEnterBkp = LocEnterBkp + Mid(LocEnter, i, 1)
            End If
        Next i

        LocEnter = LocEnterBkp

    End Sub

    ''' <summary>
    ''' Returns False unless the name passes. Because of On Error Resume Next, a runtime error
    ''' inside the function does not stop it.
    ''' </summary>
    Private Function VerificaArquivo(ByVal pnmArquivo As String, ByVal PMsg As Boolean)
        On Error Resume Next

        VerificaArquivo = False

        'Para verificar se trata-se apenas do nome do arquivo 
        'ou se também existe o diretorio
        locNmDir = " "
        locNmArquivo = " "
        ' Scanning from the end, InStr(i, ...) finds the first backslash at or after position i,
        ' so the first hit is the last backslash. For "C:\dados\x.txt", locNmDir becomes
        ' "C:\dados\" and locNmArquivo becomes "x.txt". With no backslash, both keep their
        ' single-space value.
        For i = Len6(pnmArquivo) To 1 Step -1
            If InStr(i, pnmArquivo, "\", 1) > 0 Then
                locNmDir = Mid(pnmArquivo, 1, InStr(i, pnmArquivo, "\", 1))
                locNmArquivo = Mid(pnmArquivo, Len6(locNmDir) + 1, Len6(pnmArquivo))
                Exit For
            End If
        Next i

        '	Verifica se o nome do arquivo esta preenchido
        '	Caso afirmativo e o arquivo não exista então cria-o
        If locNmArquivo = "" Then
            ' A path ending in a backslash leaves an empty name part, so the whole path is used as
            ' the name.
            locNmArquivo = pnmArquivo
        End If

        ' A name that begins with a dot is rejected, and the message is shown only when PMsg is
        ' True.
        If Left(locNmArquivo, 1) = "." Or Left(locNmArquivo, 2) = "\." Then
            If PMsg Then Call supSMsgBox("Nome do arquivo inválido.", vbExclamation)
            Exit Function
        End If

        VerificaArquivo = True

    End Function
    Private Sub VerificaRecuperacao()
        Dim sql As DAORecordset

        sql = Nothing

        ' Loads the saved selection for report 146, if a row exists.
        glbSQL = "Select * from SqlRecuperacao where cdRelatorio = 146"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpAdOpenDynamic, glbPlataforma, sql) Then
            If sql.EOF Then
                locSqlCadastro = ""
            Else
                locSqlCadastro = (sql("sqlRecuperacao").Value)
                dadosSelecaoFuncionario.inOrdemClass.Value = (sql("idClassificacao").Value)

                ' cdTipoCalculo values 0, 1 and 2 pick one of the three IR options. Any other
                ' value leaves the options as they are.
                If (sql("cdTipoCalculo").Value = 0) Then optIRCom.Value = True
                If (sql("cdTipoCalculo").Value = 1) Then optIRSem.Value = True
                If (sql("cdTipoCalculo").Value = 2) Then optIRTodos.Value = True

            End If
            ' The recordset is closed only when supCreateRecordset succeeded.
            sql.Close()
        End If
    End Sub


    Public Sub txtnmArquivo_Enter()
        Try

            '	Verifica se o nome do arquivo esta preenchido
            '	Caso afirmativo e o arquivo não exista então cria-o
            If Trim(locNmDir) = "" Then
                locNmDir = App6.Path
            End If

            If Trim(locNmArquivo) = "" Then
                locNmArquivo = "Comprov.txt"
            End If

            ' A separator is added only when the directory does not already end with one.
            If Right(locNmDir, 1) = "\" Then
                txtNMArquivo.Text = locNmDir & locNmArquivo
            Else
                txtNMArquivo.Text = locNmDir & "\" & locNmArquivo
            End If
        Catch ex As System.Exception
            supTrataErro(Err)
        End Try
    End Sub


    Public Sub txtNMArquivo_Leave()
        Try

            If supValidaCampo(Me.txtNMArquivo) = False Then Exit Sub

            If Not VerificaArquivo(txtNMArquivo.Text, True) Then
                ' On an invalid name, focus is sent back to the file field.
                supVoltaCampo(Me.txtNMArquivo)
                Exit Sub
            End If


        Catch ex As System.Exception
            supTrataErro(Err)
        End Try
    End Sub


    Public Sub txtvlRendimento_Enter()
        Try

            ' The income field is editable only while chkRendimentos is checked. Otherwise it is
            ' disabled and its masked text is left untouched.
            If chkRendimentos.Value Then
                'Ativa o campo de Valor Rendimento Anual IR
                txtvlRendimento.Enabled = True
            Else
                'Desativa o campo Valor Rendimento Anual IR Caso o Usuario escolha 
                'imprimir as informações do IR separadamente na Tela de configuração da Impressora
                txtvlRendimento.Enabled = False : Exit Sub
            End If

            '	Retira a mascara do campo
            txtvlRendimento.Text = supTiraMascara(txtvlRendimento.Text, locRetorno)

        Catch ex As System.Exception
            supTrataErro(Err)
        End Try
    End Sub

    Public Sub txtvlRendimento_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try

            supVerificaTeclasEspeciais(txtvlRendimento, KeyCode)

        Catch ex As System.Exception
            supTrataErro(Err)
        End Try
    End Sub

    Public Sub txtvlRendimento_Leave()
        Try
            If supValidaCampo(Me.txtvlRendimento) = False Then Exit Sub

            If txtvlRendimento.Text = "" Then
                ' An empty income is stored as zero, written with a comma decimal separator.
                txtvlRendimento.Text = "0,00"
            End If

        Catch ex As System.Exception
            supTrataErro(Err)
        End Try
    End Sub

End Class
