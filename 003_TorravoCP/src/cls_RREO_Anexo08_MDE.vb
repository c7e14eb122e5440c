' Exposes the Anexo 8 RREO assisted-integration data to COM callers as an ADO recordset. The
' constructor creates the globals object, and InitDatabase passes it an INI path with fixed
' options. funGeraContainerIA runs the Anexo 8 generator for a month range and converts the
' module-level glfContainerIA into the returned recordset.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary

<System.Runtime.InteropServices.ProgId("CPRel.cls_RREO_Anexo08_MDE")> <VB6ObjectAttribute("CPRel.cls_RREO_Anexo08_MDE")> Public Class cls_RREO_Anexo08_MDE

    Private objIAGlobals As clsIAGlobals

    Public Sub New()
        objIAGlobals = New clsIAGlobals
    End Sub
    Public Function InitDatabase(ByVal parINI As String)
        objIAGlobals.InitDatabaseGlobal(parINI, False, enumSistema.Indefinido, True)
    End Function
    Public Function funGeraContainerIA(pardtMesInicial As Short, pardtMesFinal As Short) As ADODB.Recordset
        'Monta o container padrão da integração assistida
        GARMETIX.Financeira.Aplicacao.RREO.modAnexo8_RREO.funGeraIA_Anexo08RREO(False, CStr(pardtMesInicial), CStr(pardtMesFinal), "9999")
        Dim clsObjContainer As New clsContainerToADORecordSet
        Dim rsTMP As ADODB.Recordset
        ' glfContainerIA is shared module state filled by the generator call just above. The
        ' conversion must follow that call, and its result reflects whatever the call last
        ' produced.
        rsTMP = clsObjContainer.Convert(GARMETIX.Financeira.Aplicacao.RREO.modAnexo8_RREO.glfContainerIA, False)
        funGeraContainerIA = rsTMP
        rsTMP = Nothing
    End Function


End Class
