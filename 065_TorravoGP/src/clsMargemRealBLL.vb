' Rebuilds the composition text of formula record 1446 from the verba configured for real margin
' and the ordered list of discount verbas, then saves it through clsFormulaBLL. Failures from the
' DAL or the formula layer are copied into glfErro, which TemErro and ObtemErro expose. Each call
' to MontaFormulaMargemReal first clears glfErro and creates a new clsFormulaBLL.
Imports VBLibrary
Imports SULibrary

Public Class clsMargemRealBLL
    Private glfMargemRealDAL As New clsMargemRealDAL
    Private glfFormulaBLL As clsFormulaBLL
    Private glfBaseFormulaBLL As clsBaseFormulaBLL
    Private glfErro As String

    Public Sub New()
        glfErro = ""
    End Sub

    Public Function TemErro() As Boolean
        If Me.glfErro <> "" Then
            TemErro = True
        Else
            TemErro = False
        End If
    End Function

    Public Function ObtemErro() As String
        ObtemErro = Me.glfErro
    End Function

    ''' <summary>
    ''' The text is "&amp; + VM&lt;margin code&gt;00", then one "&amp; - VM&lt;code&gt;00" per
    ''' discount verba in SEQUENCIA order, and ends with "&amp; + ZP000000 #". Each code passes
    ''' through the "0000" mask. With no discount verbas the text is only "&amp; + ZP000000 #", and
    ''' the margin verba is left out.
    ''' </summary>
    Public Function MontaFormulaMargemReal() As Boolean
        Dim strFormula As String
        Dim intVerbaML As Short
        Dim objVerbas As clsContainer

        strFormula = ""
        Me.glfErro = ""

        Me.glfFormulaBLL = New clsFormulaBLL

        intVerbaML = Me.glfMargemRealDAL.ObtemVerbaMargemReal
        objVerbas = Me.glfMargemRealDAL.ObtemVerbasDesconto

        If Me.glfMargemRealDAL.TemErro Then
            MontaFormulaMargemReal = False
            Me.glfErro = Me.glfMargemRealDAL.ObtemErro
        Else

            ' Reached only when the DAL reports no error, in which case ObtemVerbasDesconto has
            ' returned its loaded container, so objVerbas is set here.
            If objVerbas.Count = 0 Then
                strFormula = "& + ZP000000 #"
            Else
                strFormula = "& + VM" & Format6(intVerbaML, "0000", 0, 0) & "00"

                Do Until objVerbas.EOF
                    strFormula = strFormula & " & - VM" & Format6(objVerbas.FieldByName("CdVerba").AsInteger, "0000", 0, 0) & "00"
                    objVerbas.MoveNext()
                Loop

                strFormula = strFormula & " & + ZP000000 #"
            End If

            ' The existing formula is loaded first so that Grava saves the same record with only
            ' dsComposicaoFormula replaced. A failure in loading or saving returns False with the
            ' formula layer's message.
            If Not Me.glfFormulaBLL.Obtem(1446) Then
                MontaFormulaMargemReal = False
                Me.glfErro = Me.glfFormulaBLL.ObtemErro
            Else
                glfFormulaBLL.dsComposicaoFormula = strFormula

                If Not Me.glfFormulaBLL.Grava() Then
                    MontaFormulaMargemReal = False
                    Me.glfErro = Me.glfFormulaBLL.ObtemErro
                Else
                    MontaFormulaMargemReal = True
                End If
            End If

        End If
    End Function

End Class
