' Answers "Sim" or "Não" for two dependent checks, and finds the weekday on which a rotating scale
' position falls. Both dependent functions run the same join of DependenteVerba and
' InstalacaoDependente on cdVerba and scan its rows for verba codes from funVerbaPersonalizada.
' They then compare the dependent's year difference at the reference date with that row's age
' limit. The scale function needs no database and works only on day serial numbers.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrHistoricoMovimentacao
    Inherits SUControlador
    
    ''' <summary>
    ''' Returns the first "Sim" it reaches while scanning. It returns "Não" when the query fails,
    ''' when no row matches, or when every matching row is past its limit.
    ''' </summary>
    Private Function DependenteIR(pcdMatricula,psqContrato,PCdDependente, PDtNascimento) As String
        Dim VN_CdVerbaDepIRF As Short
        Dim RS As DAORecordset

        VN_CdVerbaDepIRF = funVerbaPersonalizada("P", 158, "V")

        ' The parameters are concatenated straight into the SQL, so they must already be valid
        ' numeric literals.
        If Not supCreateRecordset("SELECT " & _
                    CStr(" DependenteVerba.cdVerba") & _
                    CStr(",DependenteVerba.NrIdadeLimite AS DV_NrIdadeLimite") & _
                    CStr(",InstalacaoDependente.nrIdadeLimite AS ID_NrIdadeLimite") & _
                    ",InstalacaoDependente.InLimite" & _
                    " FROM DependenteVerba" & _
                    ",InstalacaoDependente" & _
                    " WHERE CdMatricula = " & pcdMatricula & _
                    " AND SqContrato = " & psqContrato & _
                    " AND CdDependente = " & PCdDependente & _
                    " AND InstalacaoDependente.cdVerba = DependenteVerba.cdVerba", _
                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, RS) Then
            DependenteIR = "Não"
            Exit Function
        End If

        Try
            If Not RS.EOF Then
                While Not RS.EOF
                    If RS("cdVerba").Value = VN_CdVerbaDepIRF Then
                        ' A limit of 99 on the DependenteVerba row accepts the row whatever the
                        ' birth date.
                        If RS("DV_NrIdadeLimite").Value = 99 Then
                            DependenteIR = "Sim"
                            Exit Function
                        End If
                        ' DateDiff with "yyyy" counts calendar-year boundaries, not completed
                        ' birthdays. A November birth seen in March therefore already counts the
                        ' full year.
                        If VB6VariantMethods.DateDiff6("yyyy", PDtNascimento, glfDtRef, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < RS("DV_NrIdadeLimite").Value Then
                            DependenteIR = "Sim"
                            Exit Function
                        ElseIf VB6VariantMethods.DateDiff6("yyyy", PDtNascimento, glfDtRef, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) = RS("DV_NrIdadeLimite").Value Then
                            If Month(CDate(PDtNascimento)) = Month(CDate(glbDtRef)) Then
                                ' In the birthday month itself, an InLimite value of "A" rejects
                                ' the row and any other value accepts it.
                                If RS("inLimite").Value <> "A" Then
                                    DependenteIR = "Sim"
                                    Exit Function
                                End If
                            ElseIf Month(CDate(PDtNascimento)) > Month(CDate(glfDtRef)) Then
                                DependenteIR = "Sim"
                                Exit Function
                            End If
                        End If
                    End If
                    RS.MoveNext()
                End While
            End If
        Finally
            ' The Finally block also runs on the early Exit Function returns, so every path that
            ' opened the recordset closes it.
            RS.Close()

        End Try

        DependenteIR = "Não"
        Exit Function
  
    End Function

    ''' <summary>
    ''' Works like DependenteIR but accepts either of two verba codes. It takes its limit from
    ''' InstalacaoDependente (ID_NrIdadeLimite) and has no 99 shortcut.
    ''' </summary>
    Private Function DependenteSF(pcdMatricula,psqContrato,PCdDependente, PDtNascimento) As String
        Dim VN_CdVerbaDepSF As Short
        Dim VN_CdVerbaDepExSF As Short
        Dim RS As DAORecordset

        VN_CdVerbaDepSF = funVerbaPersonalizada("P", 4, "V")
        VN_CdVerbaDepExSF = funVerbaPersonalizada("P", 166, "V")

        If Not supCreateRecordset("SELECT " & _
                    CStr(" DependenteVerba.cdVerba") & _
                    CStr(",DependenteVerba.NrIdadeLimite AS DV_NrIdadeLimite") & _
                    CStr(",InstalacaoDependente.nrIdadeLimite AS ID_NrIdadeLimite") & _
                    ",InstalacaoDependente.InLimite" & _
                    " FROM DependenteVerba" & _
                    ",InstalacaoDependente" & _
                    " WHERE CdMatricula = " & pcdMatricula & _
                    " AND SqContrato = " & psqContrato & _
                    " AND CdDependente = " & PCdDependente & _
                    " AND InstalacaoDependente.cdVerba = DependenteVerba.cdVerba", _
                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, RS) Then
            DependenteSF = "Não"
            Exit Function
        End If

        Try
            If Not RS.EOF Then
                While Not RS.EOF
                    If RS("cdVerba").Value = VN_CdVerbaDepSF Or RS("cdVerba").Value = VN_CdVerbaDepExSF Then
                        ' The same year-difference and month rules as in DependenteIR apply,
                        ' against the installation-level limit.
                        If VB6VariantMethods.DateDiff6("yyyy", PDtNascimento, glfDtRef, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < RS("ID_NrIdadeLimite").Value Then
                            DependenteSF = "Sim"
                            Exit Function
                        ElseIf VB6VariantMethods.DateDiff6("yyyy", PDtNascimento, glfDtRef, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) = RS("ID_NrIdadeLimite").Value Then
                            If Month(CDate(PDtNascimento)) = Month(CDate(glbDtRef)) Then
                                If RS("inLimite").Value <> "A" Then
                                    DependenteSF = "Sim"
                                    Exit Function
                                End If
                            ElseIf Month(CDate(PDtNascimento)) > Month(CDate(glfDtRef)) Then
                                DependenteSF = "Sim"
                                Exit Function
                            End If
                        End If
                    End If
                    RS.MoveNext()
                End While

            End If
        Finally
            RS.Close()
        End Try

        DependenteSF = "Não"
        Exit Function
  
    End Function

    ''' <summary>
    ''' Steps forward from parData to the first day whose scale position equals parPosicao and
    ''' returns that day's weekday. parPosicao must be within 1 to parTamanhoEscala, otherwise the
    ''' loop never ends.
    ''' </summary>
    Private Function diasemanarepouso(parData,parPosicao,parTamanhoEscala)


        Dim VL_Saida As Short
        Dim VL_Data As Double
    
        ' Rebuilding the date with DateSerial drops any time part, so the OLE serial is a whole
        ' day count.
        VL_Data = VB6Support.DateToDouble6(DateSerial(Year(CDate(parData)), Month(CDate(parData)), Day(CDate(parData))))

        parData = Date.FromOADate(VL_Data)

        ' The position cycles from 1 to the scale size. With serial 45000 and a size of 7, 45000
        ' Mod 7 is 4, giving position 5.
        VL_Saida = (CInt(VL_Data) Mod CInt(parTamanhoEscala)) + 1
    
        ' At most parTamanhoEscala - 1 steps are taken. From position 5 on a scale of 7, reaching
        ' position 1 takes three days, because serial 45003 Mod 7 is 0.
        While VL_Saida <> parPosicao
            parData = VB6VariantMethods.DateAdd6("d", 1, parData)

            VL_Data = VB6Support.DateToDouble6(DateSerial(Year(CDate(parData)), Month(CDate(parData)), Day(CDate(parData))))

            VL_Saida = (CInt(VL_Data) Mod CInt(parTamanhoEscala)) + 1
    
        End While
    
        ' Weekday numbering starts with Sunday as 1.
        diasemanarepouso = VB6Support.Weekday6(CDate(parData), 1)
    
    End Function

End Class
