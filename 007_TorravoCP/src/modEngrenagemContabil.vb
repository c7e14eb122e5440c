' Connects and disconnects the clsMotorRegras rules engine for the "Financeiro" provider, reading
' CPODBC.INI from glbCaminhoDiretorio when it is set. fugInicializaEngrenagem returns a new engine
' bound to glbWorkSpaceTransacao, while sugInicializaEngrenagem keeps one in glbMotorFinanceira.
' Both call sugHabilitaValidacoesIniciaisContabilizacao after connecting. Errors are shown as a
' critical message, not raised.
Imports SULibrary

Public Module modEngrenagemContabil

    Public glbMotorFinanceira As clsMotorRegras
    Public glbConexoesAtivas_DLL As Short
    Public AbriuConexao As Boolean
    Const locProvedor = "Financeiro"

    ''' <summary>
    ''' Declared without a return type, so it returns Object. If connecting fails, the message is
    ''' shown and the result stays Nothing.
    ''' </summary>
    Public Function fugInicializaEngrenagem(ByVal parMemoriaCompartilhada As Boolean)

        Dim locNomeArquivo As String = ""
        Dim locMotorFinanceira As clsMotorRegras

        Try

            locNomeArquivo = If(glbCaminhoDiretorio <> "", glbCaminhoDiretorio & "\CPODBC.INI", "CPODBC.INI")
            locMotorFinanceira = New clsMotorRegras With {.BancoDados = glbDataBasePAODBC, .MemoriaCompartilhada = parMemoriaCompartilhada, .CacheIntegridade = True}
            locMotorFinanceira.Conecta(locProvedor, locNomeArquivo, glbWorkSpaceTransacao)

            sugHabilitaValidacoesIniciaisContabilizacao()
            fugInicializaEngrenagem = locMotorFinanceira


        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), vbCritical)
        End Try

    End Function

    Public Sub sugInicializaEngrenagem(Optional ByVal parMemoriaCompartilhada As Boolean = True)

        Dim locNomeArquivo As String = ""
        Try

            locNomeArquivo = If(glbCaminhoDiretorio <> "", glbCaminhoDiretorio & "\CPODBC.INI", "CPODBC.INI")

            glbMotorFinanceira = New clsMotorRegras
            glbMotorFinanceira.BancoDados = glbDataBasePAODBC
            glbMotorFinanceira.MemoriaCompartilhada = parMemoriaCompartilhada
            glbMotorFinanceira.CacheIntegridade = True

            ' Unlike fugInicializaEngrenagem, no workspace is passed here.
            glbMotorFinanceira.Conecta(locProvedor, locNomeArquivo, Nothing)
            sugHabilitaValidacoesIniciaisContabilizacao()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Finalizes the engine passed in, or else glbMotorFinanceira, never both. Clearing the
    ''' parameter only resets this ByVal copy, so the caller's variable still refers to the
    ''' disconnected engine.
    ''' </summary>
    Public Sub sugFinalizaEngrenagem(Optional ByVal locMotorFinanceira As clsMotorRegras = Nothing)

        Try
            If locMotorFinanceira IsNot Nothing Then
                locMotorFinanceira.LimpaCacheIntegridade()
                locMotorFinanceira.Desconecta()
                locMotorFinanceira = Nothing
            ElseIf glbMotorFinanceira IsNot Nothing Then
                glbMotorFinanceira.LimpaCacheIntegridade()
                glbMotorFinanceira.Desconecta()
                glbMotorFinanceira = Nothing
            End If


        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), vbCritical)
        End Try

    End Sub


End Module
