' Runs a lookup through shared globals. The title, table, field and column settings, return field,
' SQL and connection are copied into them, and then the library lookup is called. A selected value
' is written into the given control, followed by a Tab keystroke.
Imports [AS].Comum
Imports System.Windows.Forms
Imports SULibrary
Public Class clsConsultaF2Wrapper

    Public Shared Sub ExecutaConsulta(parTituloConsulta As String, parNomeTabela As String, parNomesCampos As String, _
                               parTitulosColunas As String, parTamanhosColunas As String, parNomeCampoRetorno As String, _
                               parSQLConsulta As String, parComponenteRetornoValor As Control, _
                               Optional ByVal parConnect As String = "")
        glbTituloConsulta = parTituloConsulta
        glbNomeTabela = parNomeTabela
        glbCampo = parNomesCampos
        glbNomeColunas = parTitulosColunas
        glbTamanhoColunas = parTamanhosColunas
        glbRetorno = parNomeCampoRetorno
        ' An empty connection, which is the default, falls back to glbDataBaseODBC.Connect.
        If parConnect <> "" Then
            glbConnect = parConnect
        Else
            glbConnect = glbDataBaseODBC.Connect
        End If
        glbSQL = parSQLConsulta

        SULibrary.modSULIB.supConsultaTabela("", Nothing)

        supVoltaCampo(parComponenteRetornoValor)
        If Not (IsNull(glbItemSelect) Or glbItemSelect = "") Then
            ' The control must implement ISUControl, or this cast throws.
            CType(parComponenteRetornoValor, SUControls.ISUControl).Text = (glbItemSelect)
            glbItemSelect = ""
            modRotinas.SendKeys("{TAB}", False)
        End If
    End Sub

End Class
