' Shows a form titled and described by caller-set fields and, when the button bar raises
' "Executar", runs the stored delegate under an hourglass cursor; titulo and descricao must be set
' before Form_Load.
Imports SUControls
Imports SULibrary
Imports System.Windows.Forms
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6Preview

Public Class clrExecutarProcedimento
    Inherits SUControlador

    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents lblDescricao As ISULabel

    Delegate Sub ExecutarProcedimento()

    ''' <summary>
    ''' Must be assigned before "Executar" is pressed, since it is invoked without a check.
    ''' </summary>
    Public metodo As ExecutarProcedimento
    Public titulo As String
    Public descricao As String

    Public Sub Form_Load()
        Call ajustaPropriedadesPadrao(Form)
        Form.Text = titulo

        lblDescricao.Text = descricao

    End Sub

    Public Sub Form_KeyPress(ByVal keyascii As Short)
        Try



            Select Case keyascii

                ' 27 is the Escape key code, so Escape closes the form.
                Case 27
                    supFechaForm()


            End Select

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


    Friend Sub sbbButtonBar_OutrosEventos(ByVal name As String)

        Select Case name
            Case "Executar"

                Try

                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                    metodo.Invoke()

                Finally
                    ' Runs even if the procedure throws, so the cursor is always restored; the
                    ' exception still propagates because there is no Catch.
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                End Try

        End Select

    End Sub
End Class
