' Event handlers for the receipt screen: the starting sequence field defaults to 1 on entry, and
' on exit it is validated and the contract is looked up from it together with the registration
' number. The lookup reads and writes shared globals (glbSqContrato, glbnmFuncionario,
' glbCdMatricula, GlbDarExitSub). The option buttons only run field validation when left, and
' SeImprime decides whether printing applies. Every handler passes exceptions to supTrataErro.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6
Imports VBLibrary.Compatibility.VB6
Imports SULibrary
Imports GP.Comum
Imports SUControls
Imports SUControls.Extensions

Partial Public Class clrComprovante
    Inherits SUControlador

    ''' <summary>
    ''' se mskSequenciaInicial estiver vazia ou com 0 atribui 1
    ''' </summary>
    Sub mskSequenciaInicial_Enter()

        Try

            ' Empty and "0" both count as unset, so the field always starts at sequence 1.
            If mskSequenciaInicial.Text = "" Then
                mskSequenciaInicial.Text = "1"
            End If

            If mskSequenciaInicial.Text = "0" Then
                mskSequenciaInicial.Text = "1"
            End If

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub mskSequenciaInicial_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try

            Select Case KeyCode
            End Select

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub mskSequenciaInicial_Leave()

        Try

            ' A failed validation stops here, before any global is changed.
            If Not supValidaCampo(mskSequenciaInicial) Then Exit Sub

            ' Moving back to the registration field skips the lookup, so the user can correct it
            ' first.
            If Form.ActiveControl6 Is txtMatriculaInicial Then
                Exit Sub
            End If

            ' Val reads the leading digits; text without them gives 0.
            glbSqContrato = Val(mskSequenciaInicial.Text)
            If Not Objeto_msksqContrato_Leave(Form, "") Then

            End If

            ' The description shows the employee name left in glbnmFuncionario by the lookup.
            mskSequenciaInicial.Description = glbnmFuncionario

            ' verifica se a CdMatricula precisa de alguma tratativa antes de armazenar
            ' em um diretorio global
            locLen = InStr(1, txtMatriculaInicial.Text, "-")

            ' InStr returns 0 when there is no hyphen, leaving glbCdMatricula unchanged.
            If locLen Then
                ' Drops the next-to-last character: "12345-6" becomes "12345" & "6" = "123456".
                glbCdMatricula = Mid(txtMatriculaInicial.Text, 1, Len6(txtMatriculaInicial.Text) - 2) & Mid(txtMatriculaInicial.Text, Len6(txtMatriculaInicial.Text), 1)
            End If

            ' Any text in GlbDarExitSub returns focus to the registration field and resets the
            ' mouse pointer.
            If GlbDarExitSub <> "" Then
                supVoltaCampo(txtMatriculaInicial)
                Screen6.MousePointer = vbDefault
            End If

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub optComprExtr_Leave()

        Try

            supValidaCampo(optComprExtr)

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub optComprovante_Leave()

        Try

            supValidaCampo(optComprovante)

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub optExtrato_Leave()

        Try

            supValidaCampo(optExtrato)

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub optIRCom_Enter()

        Try

            Dim flIR As Object
            flIR = optIRCom.Value

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub optIRCom_Leave()

        Try

            supValidaCampo(optIRCom)

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub optIRSem_Leave()

        Try

            supValidaCampo(optIRSem)

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub optIRTodos_Leave()

        Try

            supValidaCampo(optIRTodos)

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Function SeImprime() As Object
        ' Returns True if the filter option is "M" or if any of chkRendimentos, optIRCom,
        ' optIRTodos or optIRSem is set. Otherwise it stays False.
        SeImprime = False

        If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "M" Then
            SeImprime = True

        ElseIf chkRendimentos.Value Then
            SeImprime = True

            ' Telas IRRF Necessário
        ElseIf optIRCom.Value Then
            SeImprime = True

        ElseIf optIRTodos.Value Or optIRSem.Value Then
            SeImprime = True
        End If

    End Function
End Class
