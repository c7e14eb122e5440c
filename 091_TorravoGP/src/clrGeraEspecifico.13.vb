' Builds and writes the trailer line that closes a fixed-width output file. Each method
' concatenates padded fields starting with "9", runs the text through TiraEnter via the shared
' glbParametro, then prints it to the open file locNumeroArquivo.
Partial Public Class clrGeraEspecifico
    Inherits SULibrary.SUControlador


    Private Sub GeraTraillerBanestesOBM()
        On Error Resume Next

        locRegistro = "9"
        locRegistro += VBLibrary.VB6Methods.String6(34, "9")
        locRegistro += Space(285)
        ' The total times 100 is written as whole cents, zero-padded to 17 digits; for example,
        ' 1234.5 becomes 00000000000123450.
        locRegistro += VBLibrary.VB6Methods.Format6(locTotalModalidade1 * 100, "00000000000000000", 0, 0)
        ' The count is incremented before it is written, so it includes this trailer line.
        locQtdeRegistro += 1
        locRegistro += VBLibrary.VB6Methods.Format6(locQtdeRegistro, "0000000", 0, 0)
        locRegistro += Space(6)

        ' TiraEnter works on glbParametro, so the record is copied there and read back.
        glbParametro = locRegistro
        TiraEnter()
        locRegistro = glbParametro
        VBLibrary.VB6FileMethods.FilePrintLine6(locNumeroArquivo, New Object() {locRegistro})
    End Sub

    Private Sub GeraTraillerBancoob()
        On Error Resume Next

        locRegistro = ""


        locRegistro += "9"
        locRegistro += "00000"
        locRegistro += "00000000000000000"
        locRegistro += VBLibrary.VB6Methods.Format6(locQtdeRegistro, "00000", 0, 0)
        locRegistro += VBLibrary.VB6Methods.Format6(locvlTotalParcelas * 100, "00000000000000000", 0, 0)
        locRegistro += Space(155)
        ' The total is cleared after writing, so later totals start at zero.
        locvlTotalParcelas = 0


        glbParametro = locRegistro
        TiraEnter()
        locRegistro = glbParametro
        VBLibrary.VB6FileMethods.FilePrintLine6(locNumeroArquivo, New Object() {locRegistro})

    End Sub
End Class
