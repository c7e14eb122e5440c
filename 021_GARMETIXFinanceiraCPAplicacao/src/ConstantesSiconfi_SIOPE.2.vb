' Supplies year-dependent lists of source-code patterns and simple rule holders that link Anexo 08
' lines and columns to SIOPE spreadsheets. Each private function checks
' ParametrosSistema.Exercicio and returns one array for 2021 and another for every other year,
' including earlier ones. The classes only store what their constructors receive. DetPlanilhaSIOPE
' completes its path with a fixed prefix, and RegraAnexo08ParaPlanilhasSIOPE converts its line
' number from text.
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Utils

Partial Public Module ConstantesSiconfi_SIOPE

    ''' <summary>
    ''' The 2021 array has two entries. The first puts the identifier mask on both sides of a
    ''' three-digit code. The second is a prebuilt constant.
    ''' </summary>
    Private Function Fonte_FUNDEBProfEduBasica_ImpostoTransferencia() As String()
        If ParametrosSistema.Exercicio = 2021 Then
            Fonte_FUNDEBProfEduBasica_ImpostoTransferencia = {cntMask_IdentificadorDeDuplicidade & "112" & cntMask_IdentificadorDeDuplicidade, cntString_116_0060}
        Else
            ' Any year other than 2021 gets one entry with the mask only as a prefix. The
            ' OutrasDespesas counterpart returns this same "540" pattern, so both groups match the
            ' same source after 2021.
            Fonte_FUNDEBProfEduBasica_ImpostoTransferencia = {cntMask_IdentificadorDeDuplicidade & "540"}
        End If
    End Function

    Private Function Fonte_FUNDEBProfEduBasica_VAAF() As String()
        If ParametrosSistema.Exercicio = 2021 Then
            Fonte_FUNDEBProfEduBasica_VAAF = {cntMask_IdentificadorDeDuplicidade & "114" & cntMask_IdentificadorDeDuplicidade, cntString_117_0060}
        Else
            Fonte_FUNDEBProfEduBasica_VAAF = {cntMask_IdentificadorDeDuplicidade & "541"}
        End If
    End Function

    Private Function Fonte_FUNDEBProfEduBasica_VAAT() As String()
        If ParametrosSistema.Exercicio = 2021 Then
            Fonte_FUNDEBProfEduBasica_VAAT = {cntMask_IdentificadorDeDuplicidade & "118" & cntMask_IdentificadorDeDuplicidade, cntString_129_0060}
        Else
            Fonte_FUNDEBProfEduBasica_VAAT = {cntMask_IdentificadorDeDuplicidade & "542"}
        End If
    End Function

    Private Function Fonte_FUNDEBOutrasDespesas_ImpostoTransferencia() As String()
        If ParametrosSistema.Exercicio = 2021 Then
            ' This is the only function whose 2021 branch returns four entries: three masked codes
            ' (113, 151, 152) and one constant.
            Fonte_FUNDEBOutrasDespesas_ImpostoTransferencia = {cntMask_IdentificadorDeDuplicidade & "113" & cntMask_IdentificadorDeDuplicidade,
                                                               cntMask_IdentificadorDeDuplicidade & "151" & cntMask_IdentificadorDeDuplicidade,
                                                               cntMask_IdentificadorDeDuplicidade & "152" & cntMask_IdentificadorDeDuplicidade,
                                                               cntString_116_0040}
        Else
            Fonte_FUNDEBOutrasDespesas_ImpostoTransferencia = {cntMask_IdentificadorDeDuplicidade & "540"}
        End If
    End Function

    Private Function Fonte_FUNDEBOutrasDespesas_VAAF() As String()
        If ParametrosSistema.Exercicio = 2021 Then
            Fonte_FUNDEBOutrasDespesas_VAAF = {cntMask_IdentificadorDeDuplicidade & "115" & cntMask_IdentificadorDeDuplicidade, cntString_117_0040}
        Else
            Fonte_FUNDEBOutrasDespesas_VAAF = {cntMask_IdentificadorDeDuplicidade & "541"}
        End If
    End Function

    Private Function Fonte_FUNDEBOutrasDespesas_VAAT() As String()
        If ParametrosSistema.Exercicio = 2021 Then
            Fonte_FUNDEBOutrasDespesas_VAAT = {cntMask_IdentificadorDeDuplicidade & "119" & cntMask_IdentificadorDeDuplicidade, cntString_129_0040}
        Else
            Fonte_FUNDEBOutrasDespesas_VAAT = {cntMask_IdentificadorDeDuplicidade & "542"}
        End If
    End Function

    ''' <summary>
    ''' Describes one SIOPE spreadsheet target by its id, subtype code, default flag and panel path.
    ''' </summary>
    Public Class DetPlanilhaSIOPE

        Public IdPlanilhaSIOPE As String
        Public CodigoSubtipo As Integer
        Public EhPlanilhaPadrao As Boolean
        Public CaminhoQuadro As String

        Public Sub New(parIdPlanilhaSIOPE As String, parCodigoSubtipo As Integer, parEhPlanilhaPadrao As Boolean, parCaminhoQuadro As String)

            Me.IdPlanilhaSIOPE = parIdPlanilhaSIOPE
            Me.CodigoSubtipo = parCodigoSubtipo
            Me.EhPlanilhaPadrao = parEhPlanilhaPadrao

            ' The stored path is always cntInicioCaminhoPadrao followed by the argument. Callers
            ' should pass only the remaining part, or the prefix will appear twice.
            Me.CaminhoQuadro = cntInicioCaminhoPadrao & parCaminhoQuadro
        End Sub
    End Class

    Public Class RegraAnexo08ParaPlanilhasSIOPE

        Public NumLinhaRegraAnexo08 As Integer
        Public ListaDetPlanilhaSiope As DetPlanilhaSIOPE()

        Public ListaRegraFonteRecurso As String()
        Public RateioFNDE As String
        Public Modalidade As String()

        ''' <summary>
        ''' The line number is taken as a String. Omitted optional arguments leave
        ''' ListaRegraFonteRecurso and Modalidade as Nothing and RateioFNDE as an empty string.
        ''' </summary>
        Public Sub New(parNumLinhaRegraAnexo08 As String,
                            parListaDetPlanilhaSiope As DetPlanilhaSIOPE(),
                            Optional parListaRegraFonteRecurso As String() = Nothing,
                            Optional parRateioFNDE As String = "",
                            Optional parModalidade As String() = Nothing)

            ' CInt turns "12" into 12. Text that is not numeric throws InvalidCastException, so
            ' the object is never built with a bad line number.
            Me.NumLinhaRegraAnexo08 = CInt(parNumLinhaRegraAnexo08)
            Me.ListaDetPlanilhaSiope = parListaDetPlanilhaSiope

            ' The fields keep the caller's array references, so later changes to those arrays show
            ' through this object.
            Me.ListaRegraFonteRecurso = parListaRegraFonteRecurso

            Me.RateioFNDE = parRateioFNDE

            Me.Modalidade = parModalidade
        End Sub

    End Class

    Public Class RegraLinhaInformacaoComplementarSIOPE

        ''' <summary>
        ''' The SIOPE line is kept as text, while the Anexo 8 line is an integer. NomeColuna names
        ''' the column that connects them.
        ''' </summary>
        Public LinhaPlanilhaSIOPE As String
        Public LinhaPlanilhaAnexo8 As Integer
        Public NomeColuna As String

        Public Sub New(parLinhaPlanilhaSIOPE As String, parLinhaPlanilhaAnexo8 As Integer, parNomeColuna As String)

            Me.LinhaPlanilhaSIOPE = parLinhaPlanilhaSIOPE
            Me.LinhaPlanilhaAnexo8 = parLinhaPlanilhaAnexo8
            Me.NomeColuna = parNomeColuna

        End Sub

    End Class

End Module
