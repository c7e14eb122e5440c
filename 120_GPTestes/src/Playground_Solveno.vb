' Experiments written as tests that assert nothing, so each passes unless an exception escapes it.
' They query rows into typed objects through supEnumeraSQL, open the company database from fixed
' paths, and try out string concatenation with &. Others turn pixel offsets into grid indexes with
' Int, wrap text in quotes, and divide a Double by zero.
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports Torravo.GP
Imports Torravo.GP.modComum
Imports VBLibrary.VB6Methods
Imports GP.Dominio.DataModels.SQLSERVER

<TestClass()> Public Class Playground_Solveno

    <TestMethod()> Public Sub TesteExemploSupEnumeraSQL()

        Dim tbls = supEnumeraSQL(Of Usuario)("SELECT cdUsuario, nmUsuario FROM Usuario", 0, glbDataBaseODBC)

        For Each tbl In tbls

        Next

    End Sub

    <TestMethod()> Public Sub TestDateTimeComSupEnumeraSQL()

        ' The globals are set before the three open calls, and AbreDatabaseEmpresa gets the same
        ' company number 1.
        glbCaminhoArquivoINI = "D:\GIT\torravo-gp\bin\Debug\GPCETIL.INI"
        glbPathDatabase = "C:\TORRAVO\GP\"

        glbCdEmpresa = 1

        Abre_Database()
        Abre_DataBaseEmpresaFisico()
        AbreDatabaseEmpresa(1)

        Dim versaoBanco = supEnumeraSQL(Of SysObject)("SELECT crdate FROM GARVOBEX_0001.dbo.sysobjects WHERE name = 'VERSAOBANCO'", 0, glbDatabaseEmpresaODBC)
        ' The Count check keeps First from throwing on an empty result when the object is not
        ' found.
        If versaoBanco.Count > 0 Then
            Dim dataCriacao = versaoBanco.First().crdate.ToString("dd/MM/yyyy HH:mm:ss")
        End If

    End Sub

    <TestMethod()> Public Sub TesteConversaoBooleana()

    End Sub

    <TestMethod()> Public Sub TesteLimiteSingle()

        Try
        Catch ex As Exception
            Err()
        End Try

    End Sub

    <TestMethod()> Public Sub TesteConcatenacaoStringENumero()

        Dim x1 As String = "1"
        Dim x2 As String = "2"
        Dim y1 As Integer = 3
        Dim y2 As Integer = 4

        Try
            Dim x3 As String = x1 & x2
            ' & joins 3 and 4 into the string "34", which is then converted to the Integer 34
            ' rather than summed to 7.
            Dim y3 As Integer = y1 & y2
            Dim z3 As Integer = y1 & y2
        Catch ex As Exception
            Err()
        End Try

    End Sub

    <TestMethod()> Public Sub TesteLinhaFromPixel()

        Dim pcReticulado As Integer = 120

        Dim LinhaAtual As Integer = 0

        ' Int floors the quotient, so with 120-pixel cells 0 and 119 give row 0, 120 through 141
        ' give row 1, and 240 and 241 give row 2.
        LinhaAtual = Int(0 / pcReticulado)
        LinhaAtual = Int(119 / pcReticulado)
        LinhaAtual = Int(120 / pcReticulado)
        LinhaAtual = Int(121 / pcReticulado)
        LinhaAtual = Int(141 / pcReticulado)
        LinhaAtual = Int(240 / pcReticulado)
        LinhaAtual = Int(241 / pcReticulado)

    End Sub


    <TestMethod()> Public Sub TesteColunaFromPixel()

        Dim pcReticulado As Integer = 225
        Dim ColunaAtual As Integer = 0

        ' With 225-pixel cells 0 and 224 give column 0, while 225, 226 and 443 all give column 1.
        ColunaAtual = Int(0 / pcReticulado)
        ColunaAtual = Int(224 / pcReticulado)
        ColunaAtual = Int(225 / pcReticulado)
        ColunaAtual = Int(226 / pcReticulado)
        ColunaAtual = Int(443 / pcReticulado)


    End Sub

    <TestMethod()> Public Sub TesteDuplicaAspas()

        Dim linha As String = "Teste 1"

        ' VB does not escape the backslash, so this yields \"Teste 1"; the doubled quotes in the
        ' format string on the next line produce "Teste 1" without it.
        Dim resultado As String = "\" & Chr(34) & linha & Chr(34)
        resultado = String.Format("""{0}""", linha)

        resultado = supDuplicaAspas(supDuplicaAspas(supDuplicaAspas(supDuplicaAspas(linha))))

    End Sub

    <TestMethod()> Public Sub AbrirExtrator()
        Call modeSocial.AbrirExtrator(True, True)
    End Sub

    <TestMethod()> Public Sub TesteString6()

        Call String6(3, "ABCDE")
        Call String6(0, "X")
        Call String6(5, "X")
        Call String6(20, "B")
        Call String6(-1, "C")

    End Sub

    <TestMethod()> Public Sub TesteinicializacaoDate()

    End Sub

    <TestMethod()> Public Sub TesteDivPorZero()

        Dim zero As Double = 0

        Try
            ' Double division by zero yields positive infinity instead of raising an exception.
            Dim div = 10 / zero
        Catch

        End Try


    End Sub

End Class
