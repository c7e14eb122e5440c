''' <summary>
''' Classe criada para permitir implementar regras gerais
''' dentro do módulo de transferências financeiras.
''' </summary>
''' <remarks></remarks>
Public Class clsServicoTransfFinanc

    Dim glfUfPrefeitura As String = ""
    Dim glfUsaAudesp As Boolean
    Dim glfExercicio As Short

    Sub New()
    End Sub

    ''' <summary>
    ''' Must be called first. With the defaults (empty state, year 0, no Audesp) both rules below
    ''' return False.
    ''' </summary>
    Public Sub Inicializa(parUFPrefeitura As String, parUsaAudesp As Boolean, parExercicio As Short)
        glfUfPrefeitura = parUFPrefeitura
        glfUsaAudesp = parUsaAudesp
        glfExercicio = parExercicio
    End Sub

    ''' <summary>
    ''' Indica se a prefeitura trabalha com Orgão ou não.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UtilizaOrgao() As Boolean
        ' True with Audesp, or for MG from 2017. For example, MG in 2016 without Audesp gives
        ' False.
        UtilizaOrgao = glfUsaAudesp Or (glfUfPrefeitura = "MG" And glfExercicio >= 2017)
    End Function

    ''' <summary>
    ''' Indica se a prefeitura trabalha com Unidade Gestora ou não
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UtilizaUnidade() As Boolean

        ' The Audesp flag plays no part here: ES qualifies in any year and MG from 2017.
        UtilizaUnidade = glfUfPrefeitura = "ES" Or (glfUfPrefeitura = "MG" And glfExercicio >= 2017)

    End Function

End Class
