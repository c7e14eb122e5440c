' Collects report lines in a growing string array and writes the current header once, before the
' first message that follows it. AdicionarCabecalho sets the header and re-arms it, and each later
' AdicionarMensagemRelatorio appends an indented line. Headers therefore appear only for subjects
' that produced messages. The other report members do nothing, and HasDados returns False.
Imports SULibrary
Imports VBLibrary

Class clsRelatorioServiceClass
    Implements clsRelatorioService


    ''' <summary>
    ''' The last slot is always empty and is where the next line is written.
    ''' </summary>
    Private arrItens() As String
    Private strHeader As String = ""
    Private usouHeader As Boolean

    Private Sub Class_Initialize_VB6()
        ReDim arrItens(0 To 0)
    End Sub

    Sub AdicionarMensagemRelatorio(ByVal MSG As String, Optional ByVal subCabecalho As String = "") Implements clsRelatorioService.AdicionarMensagemRelatorio
        ' Two blank lines separate this header's block from the previous one. A message added
        ' before any AdicionarCabecalho gets an empty header line.
        If Not usouHeader Then
            usouHeader = True
            AddItemArray("")
            AddItemArray("")
            AddItemArray(strHeader)
        End If
        AddItemArray("   -> " & MSG)
    End Sub

    Private Sub AddItemArray(ByVal MSG As String)
        ' Starting from (0 To 0), adding "a" stores it at index 0 and grows the array to (0 To 1),
        ' leaving index 1 empty for the next line.
        arrItens(VB6ArrayMethods.UBound6(arrItens, 1)) = MSG
        ReDim Preserve arrItens(0 To VB6ArrayMethods.UBound6(arrItens, 1) + 1)
    End Sub

    Sub AdicionarCabecalho(ByRef dados As DAORecordset, ByVal TipoDiagnostico As Short, ByVal linha As String) Implements clsRelatorioService.AdicionarCabecalho
        Dim rs As DAORecordset

        If TipoDiagnostico = 2 Then
            ' If the name lookup fails, the previous header and flag are kept, so new messages
            ' land under the earlier subject.
            If Not supCreateRecordset("SELECT nmPessoa FROM PESSOA WHERE CdPessoa = " & dados("cdPessoa").Value, 0, Nothing, glbDatabaseEmpresaODBC, 2, glbPlataforma, rs) Then Exit Sub
            strHeader = rs("nmPessoa").Value & " - Matrícula: " & dados("cdMatricula").Value & "/" & dados("Sqcontrato").Value
        Else
            strHeader = linha
        End If
        ' Re-arms the header so it is written before the next message.
        usouHeader = False
    End Sub


    '************************************************************
    ' Relatório Analítico
    '************************************************************
    Sub RelatorioAnalitico() Implements clsRelatorioService.RelatorioAnalitico
    End Sub

    Sub ForceSort() Implements clsRelatorioService.ForceSort
    End Sub


    '************************************************************
    ' Relatório Sintético
    '************************************************************
    Sub RelatorioSintetico(ByRef Container As clsContainer) Implements clsRelatorioService.RelatorioSintetico
    End Sub

    '************************************************************
    ' Retorna se tem dados
    '************************************************************
    Function HasDados() As Boolean Implements clsRelatorioService.HasDados
        Return False
    End Function

    ''' <summary>
    ''' Allocates the one-slot array before any line can be added.
    ''' </summary>
    Sub New()
        Class_Initialize_VB6()
    End Sub
End Class
