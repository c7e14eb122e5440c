Option Explicit On

Imports SUControls
Imports GP.Dominio
Imports DAO = GP.DAO
Imports LayoutsESocial = GP.ESocial.Layouts
Imports SULibrary
Imports GP.Dominio.UtilXML

Partial Public Class clrRegistroEmpregado
    Inherits SUControlador

    ''' <summary>
    ''' Indicador Funcional
    ''' </summary>
    ''' <remarks>Não é exatamente a estrutura tb2701, mas é utilizado para manipulação do objeto.</remarks>
    Friend Structure typIndicadorFuncional

        ''' <summary>
        ''' Value type: assigning an instance or reading one out of a list gives a copy, so edits to
        ''' the copy aren't kept.
        ''' </summary>
        Dim Grupo As Short
        Dim dsGrupo As String
        Dim Indicador As Short
        Dim dsIndicador As String
        Dim Sequencia As String
        Dim dsSequencia As String
        ''' <summary>
        ''' Mandatory flag is held as Short, not Boolean.
        ''' </summary>
        Dim inObrigatorio As Short

    End Structure

End Class
