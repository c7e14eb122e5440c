' Works out the period over which absences are counted for a schedule at the shared reference date
' glbDtRef, returned as "start@end". It looks up the schedule's row for that date through glbSQL
' and the shared glbSnapShot recordset, falling back to the row dated 01/01/1900.
Option Strict Off
Option Explicit On
Imports VBLibrary
Imports SULibrary
Imports GP.Comum
Imports SUControls

Module modCARGOS

    Public Function PeriodoApuracaoFaltas(ByVal PEscala As Object) As String
        Dim DtMinInicio As String
        Dim DtMaxInicio As String

        DtMinInicio = ""
        DtMaxInicio = ""

        glbSQL = "Select * from Escala"
        glbSQL = glbSQL & " where cdEscala =" & PEscala
        glbSQL = glbSQL & " and dtEscala =#" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
        ' The block runs only when Not of the call's result is zero.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Sceltodinamico, glbPlataforma)) = 0 Then
            If glbSnapShot.EOF Then
                glbSQL = "Select * from Escala"
                glbSQL = glbSQL & " where cdEscala =" & PEscala
                glbSQL = glbSQL & " and dtEscala =#01/01/1900#"
                If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Sceltodinamico, glbPlataforma)) <> 0 Then
                    GoTo Sai_Funcao
                End If
            End If
            Dim tpDtRef As String

            tpDtRef = ""


            If Not glbSnapShot.EOF Then
                ' A start day of 1 spans one month: from a month before glbDtRef to the day before
                ' it, or from glbDtRef to a day short of a month later.
                If glbSnapShot("NrDiaInicioFalta").Value = 1 Then
                    If glbSnapShot("InMesAntFalta").Value Then
                        DtMinInicio = VB6VariantMethods.DateAdd6("m", -1, glbDtRef)
                        DtMaxInicio = VB6VariantMethods.DateAdd6("d", -1, glbDtRef)
                    Else
                        DtMinInicio = glbDtRef
                        DtMaxInicio = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef))
                    End If
                Else
                    DtMinInicio = AchaDataValida(VB6Methods.Format6(glbSnapShot("NrDiaInicioFalta").Value, "00", 0, 0) & "/" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, glbDtRef), "mm/yyyy", 0, 0))
                    tpDtRef = VB6Methods.Format6(glbSnapShot("NrDiaInicioFalta").Value, "00", 0, 0) & "/" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)
                    glbParametro = False
                    ' The day is lowered until the date is valid, so day 31 in April becomes
                    ' 30/04; glbParametro records that this happened.
                    Do While Not VB6Methods.IsDate6(tpDtRef)
                        tpDtRef = VB6Methods.Format6(Val(Mid(tpDtRef, 1, 2)) - 1, "00", 0, 0) & Mid(tpDtRef, 3, 8)
                        glbParametro = True

                    Loop


                    DtMaxInicio = tpDtRef


                    ' For an unadjusted end, day 10 with reference month 03/2024 gives 10/02/2024
                    ' to 09/03/2024.
                    If Not CBool(glbParametro) Then
                        DtMaxInicio = VB6VariantMethods.DateAdd6("d", -1, DtMaxInicio)
                    End If
                End If
                PeriodoApuracaoFaltas = DtMinInicio & "@" & DtMaxInicio
            End If
            glbSnapShot.Close()
        End If
' If the fallback query fails, the function returns without a value.
Sai_Funcao:
    End Function
End Module

