''' <summary>
''' The base of a release step (a class per release of the database): clsAtualizacao runs
''' AtualizarGPG on the GP's own database and AtualizarBaseEmpresa on the company's database that is
''' open (glbDatabaseEmpresaODBC). What a step sets in MensagemProcessamento is shown in the update's
''' progress window as the line under the version.
''' </summary>
Public MustInherit Class clsVersaoBase

    Private glfMensagemProcessamento As String = ""

    ''' <summary>The progress window of the update that runs the step; Nothing when it runs without one.</summary>
    Friend Processamento As clsJanelaProgresso

    Public Property MensagemProcessamento As String
        Get
            Return glfMensagemProcessamento
        End Get
        Set(value As String)
            glfMensagemProcessamento = value
            If Processamento IsNot Nothing Then
                Processamento.SetSubProcessMessage(value)
                Application.DoEvents()
            End If
        End Set
    End Property

    Public MustOverride Sub AtualizarGPG()

    Public MustOverride Sub AtualizarBaseEmpresa()

End Class
