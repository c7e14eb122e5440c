''' <summary>
''' ATENÇÃO: qualquer alteração aqui, verificar impacto nos arquivos Templates!
''' </summary>
Public Module ConstantesNomesSistemas

#Region "Empresa"

    ''' <summary>
    ''' Every system name below is built from this at compile time, so changing it renames all of
    ''' them and the templates noted above.
    ''' </summary>
    Public Const NOME_EMPRESA As String = "GARMETIX"

#End Region

#Region "Sistemas"

    ''' <summary>
    ''' Each name is NOME_EMPRESA, a space, then a suffix; for example NOME_SISTEMA_CP ends with "
    ''' CP".
    ''' </summary>
    Public Const NOME_SISTEMA_CPADM As String = NOME_EMPRESA + " CPADM" 'ok

    Public Const NOME_SISTEMA_CP As String = NOME_EMPRESA + " CP" 'ok
    Public Const NOME_SISTEMA_ST As String = NOME_EMPRESA + " ST" 'ok
    Public Const NOME_SISTEMA_PL As String = NOME_EMPRESA + " PL" 'ok
    Public Const NOME_SISTEMA_RF As String = NOME_EMPRESA + " RF" 'ok
    Public Const NOME_SISTEMA_IA As String = NOME_EMPRESA + " IA" 'ok
    Public Const NOME_SISTEMA_GP As String = NOME_EMPRESA + " GP" 'ok
    Public Const NOME_SISTEMA_LC As String = NOME_EMPRESA + " LC" 'ok 
    Public Const NOME_SISTEMA_PP As String = NOME_EMPRESA + " PP" 'ok
    Public Const NOME_SISTEMA_CM As String = NOME_EMPRESA + " CM" 'ok
    Public Const NOME_SISTEMA_AR As String = NOME_EMPRESA + " AR" 'ok
    Public Const NOME_SISTEMA_AD As String = NOME_EMPRESA + " AD" 'ok
    Public Const NOME_SISTEMA_PM As String = NOME_EMPRESA + " PM" 'ok
    Public Const NOME_SISTEMA_Nuvem As String = NOME_EMPRESA + " Nuvem" 'ok
    Public Const NOME_SISTEMA_Central As String = NOME_EMPRESA + " Central" 'ok

#End Region

End Module
