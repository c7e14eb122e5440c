' Picks a spreadsheet implementation by file extension, by a numeric type code, or from the
' current user's database setting, and can check a sheet for a header-end marker. Both
' clsPlanilhaExcel and clsPlanilhaLibre are used through the clsPlanilha type.
Imports SULibrary

Public Module modPlanilha

    Public Function CarregaPlanilha(parArquivo) As clsPlanilha
        ' Any exception during creation or loading is swallowed, so the caller receives Nothing.
        Try
            Dim vrPlanilha As clsPlanilha

            ' Only names ending in "xls" (any case) go to Excel; "report.xlsx" ends in "LSX" and
            ' goes to the Libre class.
            If UCase(Right(parArquivo, 3)) = "XLS" Then
                vrPlanilha = New clsPlanilhaExcel
                Call vrPlanilha.Carrega(parArquivo)
            Else
                vrPlanilha = New clsPlanilhaLibre
                Call vrPlanilha.Carrega(parArquivo)
            End If

            CarregaPlanilha = vrPlanilha

        Catch ex As Exception

        End Try
    End Function

    Public Function CarregaPlanilhaPorTipo(parTipoPlanilha As Short) As clsPlanilha

        ' Only type 2 selects Libre; any other value, including 0, selects Excel.
        If parTipoPlanilha = 2 Then
            CarregaPlanilhaPorTipo = New clsPlanilhaLibre
        Else
            CarregaPlanilhaPorTipo = New clsPlanilhaExcel
        End If
    End Function

    Public Function BuscaTipoPlanilha() As Short

        BuscaTipoPlanilha = supValorSQL("SELECT inPlanilha FROM Usuario WHERE cdUsuario = " & Chr(34) & glbCdUsuario & Chr(34), 0, glbDataBaseODBC, "inPlanilha", CShort(1))
    End Function

    Public Function ExisteTagCabecalho(parPlanilha As clsPlanilha, parIndice As Short) As Boolean

        Dim vrI As Object = Nothing
        Dim vrJ As Object = Nothing
        Dim vrMaxLinha As Object = Nothing

        On Error GoTo Erro

        Dim NumLinhas As Integer = 26

        vrMaxLinha = 20

        Call parPlanilha.SelecionaPlanilha(parIndice)

        ' Checks first indexes 1 to 20 against second indexes 1 to 26, case-insensitively.
        For vrJ = 1 To NumLinhas
            For vrI = 1 To vrMaxLinha
                If UCase(parPlanilha.ValorCelula(vrI, vrJ)) = "#FIMCABECALHO" Then
                    ExisteTagCabecalho = True
                    Exit Function
                End If
            Next
        Next

' A run-time error lands here and, like finishing the scan, returns the default False.
Erro:

    End Function

End Module
