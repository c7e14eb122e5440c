' Writes a fixed-width "Desistência de Posse" text file for the Esfinge 2015 layout, one line per
' row of a query. GeraDesistenciaPosse checks the layout and opens the output file, then runs the
' query in glbSQL right after the SQL-building call. It walks the recordset, building each line
' from form-level fields and helpers, and tracks counts and the cancel flag in shared fields. The
' helpers only reshape single values.
Imports SULibrary
Imports VBLibrary

Partial Public Class frmDORVOLIXGera
    Inherits Torravo.GP.frmBase

    'Exigido pelo Windows Form Designer

    Public Function GeraDesistenciaPosse() As Boolean
        pnlAviso.Caption = "Aguarde... Desistência de Posse."

        ' The result stays False on every early exit and becomes True only at the end, when the
        ' run was not cancelled.
        GeraDesistenciaPosse = False

        If Not ValidaLayoutEsfinge2015(True) Then Exit Function

        locTxtNomeArq = "DesistenciaPosse.txt"

        locNroArquivo = AbreArquivo(locTxtNomeArq)
        If locNroArquivo = -1 Then Exit Function

        LocTotalReg = 0
        locTotalGerado = 0

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        Call FENRETEC_eSfinge_MontaSQLDesistenciaPosse()
        If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapshot, glbPlataforma, snpProcesso) Then Exit Function

        Do While snpProcesso.EOF = False

            ' Cancelling ends the loop, but the file is still closed and lines already written
            ' stay; the function then returns False.
            If locCancela Then Exit Do

            ' Lets the form repaint the progress caption and react to a cancel click.
            VB6Methods.DoEvents6()

            LocTotalReg = LocTotalReg + 1
            pnlAviso.Caption = "Aguarde... Desistência de Posse " & LocTotalReg & " de " & snpProcesso.RecordCount

            locRegistro = RetornaEditalFormatado(CStr(snpProcesso("cdLeiDecreto").Value))
            locRegistro = locRegistro & "01"
            ' The registration is zero-padded to seven digits, then cut to seven characters if
            ' longer.
            locRegistro = locRegistro & ForceStringSize(VB6Methods.Format6(snpProcesso("cdInscricao").Value, "0000000", 0, 0), 7)
            locRegistro = locRegistro & VB6Methods.Format6(snpProcesso("tpQuadro").Value, "00", 0, 0)
            locRegistro = locRegistro & RetornarParteItemPreenchidoEspacos(CStr(snpProcesso("CdCargo").Value), 16)
            locRegistro = locRegistro & VB6Methods.Format6(snpProcesso("DtLeiCargo").Value, "yyyymmdd", 0, 0)
            locRegistro = locRegistro & Space(48)
            locRegistro = locRegistro & VB6Methods.Format6(snpProcesso("dtDesistencia").Value, "yyyymmdd", 0, 0)

            VB6FileMethods.FilePrintLine6(1, locRegistro)

            locTotalGerado = locTotalGerado + 1

            snpProcesso.MoveNext()
        Loop

        snpProcesso.Close()
        VB6FileMethods.FileClose6(locNroArquivo)

        ' The file is recorded as last generated only if it holds at least one line.
        If locTotalGerado > 0 Then locUltimoGerado = locTxtNomeArq

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        If Not locCancela Then GeraDesistenciaPosse = True
    End Function

    Private Function RetornaEditalFormatado(cdNrAno As String) As String
        Dim strAno As String
        Dim strEdital As String

        strAno = Mid(cdNrAno, 1, 4)

        ' For example, "20150012" gives year "2015" and notice "0012".
        strEdital = Mid(cdNrAno, 5, VB6Methods.Len6(cdNrAno) - 4)

        ' The notice is left-padded with zeros to 11 characters, so "0012" becomes
        ' "00000000012/2015".
        RetornaEditalFormatado = VB6Methods.String6(11 - VB6Methods.Len6(strEdital), "0") & strEdital & "/" & strAno

    End Function

    Private Function ForceStringSize(str As String,
            size As Short) As String

        ' Shorter strings are returned unpadded; with size 7, "12345678" becomes "1234567".
        If VB6Methods.Len6(str) <= size Then
            ForceStringSize = str
        Else
            ForceStringSize = Mid(str, 1, size)
        End If
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        label1 = New VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {label1_001, label1_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on an explicit Dispose, and the Finally block still
            ' lets the base class clean up if that throws.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
