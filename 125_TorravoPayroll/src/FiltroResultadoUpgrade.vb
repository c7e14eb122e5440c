' Clears the FiltroResultado table during the upgrade to version 5050400, then records that
' version through the library and company update routines.
Option Explicit On

Imports VBLibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT

Module FiltroResultadoUpgrade
    Public Sub Atualiza_FiltroResultado()
        glbSQL = "Delete * from FiltroResultado"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.enumOpenDynaset, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err().Number & " - " & ErrorToString)

            ' A failure here is only logged and flagged. AtualizaVersao5050400 does not check the
            ' flag and goes on to the version updates.
            glbRelatorioCancelado = True

            Exit Sub
        End If
    End Sub

    Public Sub AtualizaVersao5050400()
        glbDtRef = LeDataReferencia

        On Error GoTo TrataErro
        Atualiza_FiltroResultado()

        ' Only when both version updates return True does the routine exit before TrataErro, which
        ' shows the translated error message.
        If supAtualizaVersao(5050400, 5050400) Then
            If modABERTURA.AtualizaVersaoEmpresa(5050400, 5050400) Then
                Exit Sub
            End If
        End If

TrataErro:
        VB6Methods.MsgBox6(supRetornaErroTraduzido(Err, True), vbCritical, Nothing)
    End Sub
End Module
