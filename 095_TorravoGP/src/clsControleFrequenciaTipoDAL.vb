' Loads rows of CONTROLE_FREQUENCIA_TIPO into containers, either one type by ID or all types
' ordered by ID. If a load fails, the method exits before assigning its result, so it returns
' Nothing and glfErro holds the Err number and message. Each call clears glfErro at the start.
Option Strict Off
Option Explicit On

Friend Class clsControleFrequenciaTipoDAL

    Private glfErro As String = ""
    Function TemErro() As Boolean

        If glfErro <> "" Then
            TemErro = True
        Else
            TemErro = False
        End If
    End Function
    Function ObtemErro() As String
        ObtemErro = glfErro
    End Function
    Function Obtem(parID As Double) As SULibrary.clsContainer

        Dim lcContainer As New SULibrary.clsContainer
        Dim lcSQL As String

        lcSQL = "SELECT * FROM CONTROLE_FREQUENCIA_TIPO "

        glfErro = ""

        lcSQL &= " WHERE ID = " & CStr(parID)

        If Not lcContainer.LoadFromSQL(lcSQL, glbDatabaseEmpresaODBC) Then
            glfErro = CStr(Err.Number) & " - " & ErrorToString()
            Exit Function
        End If

        Obtem = lcContainer
    End Function

    Function ObtemTodos() As SULibrary.clsContainer

        Dim lcContainer As New SULibrary.clsContainer
        Dim lcSQL As String

        lcSQL = "SELECT * FROM CONTROLE_FREQUENCIA_TIPO "

        glfErro = ""

        lcSQL &= " Order By ID "

        If Not lcContainer.LoadFromSQL(lcSQL, glbDatabaseEmpresaODBC) Then
            glfErro = CStr(Err.Number) & " - " & ErrorToString()
            Exit Function
        End If

        ObtemTodos = lcContainer
    End Function

End Class
