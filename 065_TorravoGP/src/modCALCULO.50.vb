' Works out how many of the current employee's dependents count toward a pay item, returned as
' "count@proportional-value". A special calculation option for item 1004 reuses the complement
' stored on that item's entry. Platform 2 without proportional dependents asks a stored procedure
' for the count. Every other case reads the dependent rows and applies suspension and age rules
' one by one. Callers split the result on "@".
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.FileMethods
Imports VBLibrary.Interaction
Imports VBLibrary.Strings
Imports VBLibrary.VBMath
Imports VBLibrary.Information
Imports VBLibrary.Conversion
Imports VBLibrary.FileSystem

Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Imports GP.Dominio.Constantes
Imports GP.Dominio.Modelos

Partial Module modCALCULO



    Public Function DependenteVerba(ByVal parcdVerba As Short) As String

        Dim lngNrTotalDependenteVerba As Short = 0
        ' Default returned when no branch sets a value, such as when the query does not open or
        ' the stored procedure gives a null total.
        Dim Result As String = "0@0"

        Dim lngProporcionalInicio As Double = 0

        ' For option 5 and item 1004, both halves of the result are the complement value already
        ' on that item's entry, found through arrayVerbaApontador.
        If GlcOpcaoCalculo = 5 And parcdVerba = 1004 Then
            Result = Val(arrayVerbaFicha(arrayVerbaApontador(1004).Apontador).vlComplemento.Value) & "@" & Val(arrayVerbaFicha(arrayVerbaApontador(1004).Apontador).vlComplemento.Value)

        ElseIf glbPlataforma = 2 And sncFuncionario("TemDepProporcional").Value = 0 Then
            ' The stored procedure yields only a total, so both halves of the result repeat it.
            glbSQL = "EXEC sp_DependenteVerba "
            glbSQL = glbSQL & CStr(parcdVerba)
            glbSQL = glbSQL & ", " & sncFuncionario("cdMatricula").Value
            glbSQL = glbSQL & ", " & sncFuncionario("Sqcontrato").Value
            ' The calculation date is sent as month/day/year between hash signs.
            glbSQL = glbSQL & ", #" & Format6(glcDataCalculo, "mm/dd/yyyy") & "#"

            ' The branch runs when the call returns True (-1), since Not -1 gives 0.
            If (Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Somente_Leitura, glbPlataforma)) = 0 Then
                If Not IsNull(glbSnapShot("nrTotalDependenteVerba").Value) Then
                    Result = glbSnapShot("nrTotalDependenteVerba").Value & "@" & glbSnapShot("nrTotalDependenteVerba").Value
                End If
                Call glbSnapShot.Close()
            End If
        Else

            glbSQL = "Select InstalacaoDependente.InLimite, DependenteVerba.NrIdadeLimite,DependenteVerba.inProporcionalInicio,"
            glbSQL = glbSQL & " Pessoa.DtNascimento,DtInicioRelacao,dtSuspensao"
            glbSQL = glbSQL & " From DependenteVerba, Dependente, InstalacaoDependente, Pessoa"
            glbSQL = glbSQL & " Where InstalacaoDependente.CdVerba = " & parcdVerba
            glbSQL = glbSQL & " and ((DependenteVerba.cdMatricula =" & sncFuncionario("cdMatricula").Value
            glbSQL = glbSQL & " and DependenteVerba.sqContrato =" & sncFuncionario("Sqcontrato").Value & ")"
            glbSQL = glbSQL & " and DependenteVerba.cdVerba =" & CStr(parcdVerba) & ")"
            glbSQL = glbSQL & " and (Dependente.cdPessoa = " & sncFuncionario("cdPessoa").Value
            glbSQL = glbSQL & "  and Dependente.cdDependente = DependenteVerba.cdDependente)"
            glbSQL = glbSQL & " and (Dependente.CdPessoaDependente = Pessoa.cdPessoa)"

            ' The same success test as the stored-procedure branch, but rows are read through
            ' snpWorkCalculo.
            If (Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Somente_Leitura, glbPlataforma, snpWorkCalculo)) = 0 Then
                Do While Not snpWorkCalculo.EOF
                    Dim elegivel As Int16
                    elegivel = -1

                    ' Comparing "yyyy/mm" strings sorts by year and then month. A dependent
                    ' suspended in the calculation month or any earlier month is skipped.
                    If IsDate6(snpWorkCalculo.Item("dtSuspensao").Value) Then
                        If Format6(snpWorkCalculo.Item("dtSuspensao").Value, "yyyy/mm") <= Format6(glcDataCalculo, "yyyy/mm") Then
                            elegivel = 0
                        End If
                    End If

                    If elegivel <> 0 Then
                        If snpWorkCalculo("nrIdadeLimite").Value = 99 Then   '=se nao tiver limite de idade...
                            lngNrTotalDependenteVerba += 1
                            ' The running count is passed in after incrementing, so the first
                            ' eligible dependent sends 1, the second sends 2, and so on.
                            lngProporcionalInicio += Proporcionalidade_Dependente(snpWorkCalculo("inProporcionalInicio").Value, snpWorkCalculo("dtInicioRelacao").Value, lngNrTotalDependenteVerba)
                        ElseIf DateDiff6("m", snpWorkCalculo("DtNascimento").Value, glcDataCalculo) / 12 < snpWorkCalculo("nrIdadeLimite").Value Then  '=se tiver limite de idade, verifica limite de idade...
                            lngNrTotalDependenteVerba += 1                                                                                      '=...e se estiver dentro do limite, soma +1
                            lngProporcionalInicio += Proporcionalidade_Dependente(snpWorkCalculo("inProporcionalInicio").Value, snpWorkCalculo("dtInicioRelacao").Value, lngNrTotalDependenteVerba)
                        ElseIf DateDiff6("m", snpWorkCalculo("DtNascimento").Value, glcDataCalculo) / 12 = snpWorkCalculo("nrIdadeLimite").Value _
                               AndAlso snpWorkCalculo("inLimite").Value <> "A" Then   '=se for igual e NÃO for A, esta dentro de idade limite e por isso conta o Dependente
                            lngNrTotalDependenteVerba += 1
                            lngProporcionalInicio += Proporcionalidade_Dependente(snpWorkCalculo("inProporcionalInicio").Value, snpWorkCalculo("dtInicioRelacao").Value, lngNrTotalDependenteVerba)
                        End If
                    End If
                    Call snpWorkCalculo.MoveNext()
                Loop
                snpWorkCalculo.Close()

                ' The count and the summed proportional values are joined with "@". With no
                ' eligible rows this gives "0@0".
                Result = lngNrTotalDependenteVerba & "@" & lngProporcionalInicio

            End If

        End If

        DependenteVerba = Result

    End Function

End Module
