' Produces the Anexo 15 report data for a management unit code, either as a SULibrary container or
' as an ADODB recordset, or hands generation to modAnexo_Anexo15 with a file path.
' RetornarContainer looks up the unit and its group and builds a group string in parentheses. It
' then calls sugGeraAnexo15_IA and copies the module-level glfclsContainerAnexo15 into
' glfContainer. RecordSetAnexo15 converts that container through clsContainerToADORecordSet.
' GerarRelatorio repeats the lookups, validates the previous-year base and calls
' sugGeraAnexo15_IAMG.
Option Strict Off
Option Explicit On

<System.Runtime.InteropServices.ProgId("CPRel.clsLei4320Anexo15")> <VBLibrary.VB6AnnotationAttribute(GlobalClass:=True)> <VBLibrary.VB6ObjectAttribute("CPRel.clsLei4320Anexo15")> Public Class clsLei4320Anexo15

    ''' <summary>
    ''' Result container for one call: InitContainer builds it with five fields, and
    ''' DestroyContainer drops the field once the reference has been handed back.
    ''' </summary>
    Private glfContainer As SULibrary.clsContainer
    Dim objIAGlobals As New clsIAGlobals
    Dim clsGrupoUnidadeGestora As New objGrupoUnidadeGestora

    Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' A fresh container is created on every call, so rows from an earlier report never carry over.
    ''' </summary>
    Private Sub InitContainer()

        glfContainer = New SULibrary.clsContainer

        glfContainer.AddField("nrColuna", SULibrary.enuContainerDataType.dtaContainerString)
        glfContainer.AddField("nrLinha", SULibrary.enuContainerDataType.dtaContainerString)
        glfContainer.AddField("vlValor", SULibrary.enuContainerDataType.dtaContainerCurrency)
        glfContainer.AddField("cdNivelContabil", SULibrary.enuContainerDataType.dtaContainerString)
        glfContainer.AddField("dsConta", SULibrary.enuContainerDataType.dtaContainerString)

        glfContainer.DeleteAll()
    End Sub


    Private Sub DestroyContainer()

        glfContainer = Nothing

    End Sub

    Public Function InitDatabase(ByVal parINI As String)

        objIAGlobals.InitDatabaseGlobal(parINI, False, Torravo.CP.modConstantesGerais.enumSistema.MVTO, True)

    End Function

    Public Function RetornarContainer(ByVal parMesInicial As String, ByVal parMesFinal As String, ByVal parUG As Integer, Optional ByVal parFormaApresentarIntraorcamentarias As Boolean = True, Optional parExibeMsgExercicioAnteriorInexistente As Boolean = True) As SULibrary.clsContainer
        Dim strUG As String
        Dim strGrupoUnidadeGestora As String

        InitContainer()

        strUG = ""
        ' Code 9999 skips the unit-name lookup; for any other code a failed query makes the
        ' function return Nothing.
        If parUG <> 9999 Then
            ' supCreateRecordset succeeds when it returns True, so Not of the result is 0; rows
            ' are read from the shared glbSnapShot.
            If (Not SULibrary.modSUSQL.supCreateRecordset("SELECT dsUnidadeGestora FROM UNIDADEGESTORA WHERE cdUnidadeGestora = " & parUG, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.CPTRSSnapshot, SULibrary.modSUSQL.glbPlataforma)) = 0 Then
                If Not SULibrary.modSUSQL.glbSnapShot.EOF Then
                    strUG = SULibrary.modSUSQL.glbSnapShot.Fields("dsUnidadeGestora").Value
                End If
            Else
                Exit Function
            End If
        End If

        strGrupoUnidadeGestora = ""
        ' The group lookup also runs for 9999; if this query fails, Nothing is returned.
        If (Not SULibrary.modSUSQL.supCreateRecordset("SELECT inGrupoUnidadeGestora FROM GrupoUnidadeGestora where cdGrupoUnidadeGestora = " & parUG, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.CPTRSSnapshot, SULibrary.modSUSQL.glbPlataforma)) = 0 Then
            If Not SULibrary.modSUSQL.glbSnapShot.EOF Then
                strGrupoUnidadeGestora = SULibrary.modSUSQL.glbSnapShot.Fields("inGrupoUnidadeGestora").Value
            Else
                ' With no group row, the unit code itself becomes the group, e.g. 12 gives "(12)".
                strGrupoUnidadeGestora = "(" & parUG & ")"
            End If
            ' Adds parentheses unless the text already holds one, so "5" becomes "(5)" while "(5)"
            ' stays unchanged.
            strGrupoUnidadeGestora = If(InStr(1, strGrupoUnidadeGestora, "(") <> 0, strGrupoUnidadeGestora, "(" & strGrupoUnidadeGestora & ")")

            ' The first argument is True only for code 9999.
            Call modAnexo_Anexo15.sugGeraAnexo15_IA(parUG = 9999, parUG, strGrupoUnidadeGestora, parMesFinal, parFormaApresentarIntraorcamentarias, parExibeMsgExercicioAnteriorInexistente)

            ' The copy happens only when the shared container has fields; otherwise glfContainer
            ' keeps just its own five empty fields.
            If glfclsContainerAnexo15.FieldCount > 0 Then
                glfContainer.LoadFromContainer(glfclsContainerAnexo15, , False)
            End If

            ' When the shared container is at EOF, one row is inserted so the result is not empty.
            If glfclsContainerAnexo15.EOF Then
                glfContainer.Insert()
            End If

            RetornarContainer = glfContainer

            ' Clearing the field leaves the object alive through the returned reference.
            DestroyContainer()
        End If

    End Function

    Public Function RecordSetAnexo15(ByVal parMesInicial As String, ByVal parMesFinal As String, ByVal parUG As Integer, Optional ByVal parFormaApresentarIntraorcamentarias As Boolean = True) As ADODB.Recordset
        Dim rs As ADODB.Recordset
        Dim objContainerToADORecordSet As clsContainerToADORecordSet

        objContainerToADORecordSet = New clsContainerToADORecordSet

        ' Always passes True for the previous-year message flag; if RetornarContainer exits early,
        ' Convert receives Nothing.
        rs = objContainerToADORecordSet.Convert(RetornarContainer(parMesInicial, parMesFinal, parUG, parFormaApresentarIntraorcamentarias, True))

        DestroyContainer()

        RecordSetAnexo15 = rs
    End Function

    Public Function GerarRelatorio(ByVal parUG As String, ByVal parCaminho As String)
        Dim strUG As String
        Dim strGrupoUnidadeGestora As String
        Dim strMensagemErro As String

        strUG = ""
        strGrupoUnidadeGestora = ""
        strMensagemErro = ""

        ' "9999", or a numeric code with no unit row, is labelled Consolidado; a non-numeric code
        ' returns with no message.
        If parUG = "9999" Then
            strUG = "Consolidado"
        Else
            If Not IsNumeric(parUG) Then
                Exit Function
            End If
            If (Not SULibrary.modSUSQL.supCreateRecordset("SELECT dsUnidadeGestora FROM UNIDADEGESTORA WHERE cdUnidadeGestora = " & parUG, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.CPTRSSnapshot, SULibrary.modSUSQL.glbPlataforma)) = 0 Then
                If Not SULibrary.modSUSQL.glbSnapShot.EOF Then
                    strUG = SULibrary.modSUSQL.glbSnapShot.Fields("dsUnidadeGestora").Value
                Else
                    strUG = "Consolidado"
                End If
            Else
                Exit Function
            End If
        End If

        If (Not SULibrary.modSUSQL.supCreateRecordset("SELECT inGrupoUnidadeGestora FROM GrupoUnidadeGestora where cdGrupoUnidadeGestora = " & parUG, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.CPTRSSnapshot, SULibrary.modSUSQL.glbPlataforma)) = 0 Then

            If Not SULibrary.modSUSQL.glbSnapShot.EOF Then
                strGrupoUnidadeGestora = SULibrary.modSUSQL.glbSnapShot.Fields("inGrupoUnidadeGestora").Value
            Else
                strGrupoUnidadeGestora = "(" & parUG & ")"
            End If

            strGrupoUnidadeGestora = If(InStr(1, strGrupoUnidadeGestora, "(") <> 0, strGrupoUnidadeGestora, "(" & strGrupoUnidadeGestora & ")")

            ' A failed validation shows strMensagemErro as an exclamation box and stops before any
            ' generation.
            If modAnexo_Anexo15.fugValidaBaseExercicioAnterior(parUG, 12, parUG = "9999", strGrupoUnidadeGestora, True, False, strMensagemErro) = False Then
                SULibrary.modSULIB.supSMsgBox(strMensagemErro, vbExclamation)
                Exit Function
            End If
            Call modAnexo_Anexo15.sugGeraAnexo15_IAMG(parUG, strGrupoUnidadeGestora, strUG, 12, parCaminho)
        End If
    End Function
End Class
