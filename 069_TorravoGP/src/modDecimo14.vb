' Rebuilds the running totals of six payroll verbas for one contract and one competence year, up
' to a parcel date, from FichaFinanceira rows, and publishes them in the Glb totals.
' AtualizaParcela14sCalculada resolves the verba codes from the employee's bond in sncFuncionario,
' so that recordset must already sit on the right employee. It builds the query in glbSQL, reads
' it through glbSnapShot and uses glbParametro as a loop flag. When supCreateRecordset fails, the
' globals keep their previous values.
Imports SULibrary
Imports VBLibrary

Module modDecimo14
 
  ''' <summary>
  ''' Verba codes resolved on each call from the employee's bond; they live at module level but are
  ''' overwritten before use, so a previous employee's codes never reach the query.
  ''' </summary>
  Private locVerba14s                 As Double
  Private locVerba14sMed              As Double
    
  Public Sub AtualizaParcela14sCalculada(PcdMatricula, PsqContrato, PdtPeriodo, PdtParcela)
    
    Dim locVl14Mes                    As Double
    Dim locVl14Ajuste                 As Double
    Dim locVl14MediaMes               As Double
    Dim locVl14MediaAjuste            As Double
    Dim locVerbaAdiantamento          As Short
    Dim locVerbaAdiantamentoMed       As Short
    Dim locVl14AdmAnualJaPago         As Double
    Dim locVl14AdmMediaAnualJaPago    As Double
    Dim locAdiantamentoAdm            As Short
    Dim locAdiantamentoMedAdm         As Short
    ' Period log: row 1 holds a competence and row 2 its payment date, one column per entry.
    ' Column 0 stays empty and both scans start at column 1, so with no entries the scans do
    ' nothing.
    Dim locPeriodos(2, 0)             As String
    Dim locIndice                     As Short
    
    ' Each code is looked up by bond and a fixed key; if two keys yield the same code, only the
    ' first matching ElseIf branch below receives that row.
    locVerbaAdiantamento = BuscaVerbaVinculo(sncFuncionario("cdVinculoEmpregaticio").Value, 1134)
    locVerbaAdiantamentoMed = BuscaVerbaVinculo(sncFuncionario("cdVinculoEmpregaticio").Value, 1135)
    
    locVerba14s = BuscaVerbaVinculo(sncFuncionario("cdVinculoEmpregaticio").Value, 1136)
    locVerba14sMed = BuscaVerbaVinculo(sncFuncionario("cdVinculoEmpregaticio").Value, 1137)
    locAdiantamentoAdm = BuscaVerbaVinculo(sncFuncionario("cdVinculoEmpregaticio").Value, 1138)
    locAdiantamentoMedAdm = BuscaVerbaVinculo(sncFuncionario("cdVinculoEmpregaticio").Value, 1139)
    
    ' DISTINCT collapses fully identical postings, so the same competence, verba, value,
    ' retification flag and payment date stored twice is summed once.
    glbSQL = "Select distinct dtCompetencia, tpCalculo, cdVerba, vlMensal, inRetificacao, dtPagamento from FichaFinanceira "
    ' Val turns the untyped arguments into numbers, so a non-numeric matricula, contract or year
    ' becomes 0 in the query.
    glbSQL += " Where (cdMatricula = " & Val(PcdMatricula)
    glbSQL &= "   and sqContrato = " & Val(PsqContrato) & ")"
    glbSQL &= "   and year(dtCompetencia) = " & Val(PdtPeriodo)

    ' The parcel date is written month-first between # delimiters as a date literal, so
    ' competences after the parcel date are excluded.
    glbSQL &= "   and dtCompetencia <= #" & VB6Methods.Format6(PdtParcela, "mm/dd/yyyy") & "#"

    glbSQL &= "   and (tpCalculo = 9 and sqHabilitacao = 1)"
    glbSQL &= "   and cdVerba in (" & locVerba14s & "," & locVerbaAdiantamento & ","
    glbSQL &= locVerba14sMed & "," & locVerbaAdiantamentoMed & "," & locAdiantamentoAdm & "," & locAdiantamentoMedAdm & ")"

    glbSQL &= " order by tpCalculo, dtCompetencia, cdVerba"
    
    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsForwardOnly, glbPlataforma) = True Then
                           
      ' These totals are reset only once the query opens; their zero tests below let a type-9
      ' posting count only until the total becomes nonzero.
      Glbvl14sAnualCalculado = 0
      Glbvl14sMediaAnualCalculado = 0
              
      Do Until glbSnapShot.EOF
      
        If glbSnapShot("cdverba").Value = locVerba14s Then
        
          If glbSnapShot("TpCalculo").Value = 9 Then
          
            glbParametro = True
            ' A row counts only if neither its competence nor its payment month and year matches
            ' an entry already logged in locPeriodos.
            For locIndice = 1 To VB6ArrayMethods.UBound6(locPeriodos, 2)
              If glbSnapShot("DtCompetencia").Value = locPeriodos(1, locIndice) _
              Or VB6Methods.Format6(glbSnapShot("DtPagamento").Value, "mm/yyyy") = VB6Methods.Format6(locPeriodos(2, locIndice), "mm/yyyy") Then
                 glbParametro = False
               End If
            Next
            
            If glbParametro Then
              ' Glbdt14sAnt ends up holding the competence of the last counted row of this verba
              ' or of locAdiantamentoAdm, in query order.
              Glbdt14sAnt = glbSnapShot("DtCompetencia").Value
              ' A flag of D reverses the posting, so a D row of 200 after a normal row of 500
              ' leaves 300.
              If glbSnapShot("inRetificacao").Value = "D" Then
                locVl14Mes = locVl14Mes - glbSnapShot("VlMensal").Value
              Else
                locVl14Mes = locVl14Mes + glbSnapShot("VlMensal").Value
              End If
            End If
          Else
            ReDim Preserve locPeriodos(2, VB6ArrayMethods.UBound6(locPeriodos, 2) + 1)
            locPeriodos(1, VB6ArrayMethods.UBound6(locPeriodos, 2)) = glbSnapShot("DtCompetencia").Value
            locPeriodos(2, VB6ArrayMethods.UBound6(locPeriodos, 2)) = glbSnapShot("DtPagamento").Value
            
            Glbdt14sAnt = glbSnapShot("DtCompetencia").Value
            
            
            If glbSnapShot("inRetificacao").Value = "D" Then
              locVl14Ajuste = locVl14Ajuste - glbSnapShot("VlMensal").Value
            Else
              locVl14Ajuste = locVl14Ajuste + glbSnapShot("VlMensal").Value
            End If
          End If
          
        ElseIf glbSnapShot("cdverba").Value = locVerba14sMed Then
        
          If glbSnapShot("TpCalculo").Value = 9 Then
          
            glbParametro = True
            For locIndice = 1 To VB6ArrayMethods.UBound6(locPeriodos, 2)
              ' Unlike the locVerba14s check, only the competence is compared here, not the
              ' payment month.
              If glbSnapShot("DtCompetencia").Value = locPeriodos(1, locIndice) _
              Then
                 glbParametro = False
               End If
            Next

            If glbParametro Then
              If glbSnapShot("inRetificacao").Value = "D" Then
                locVl14MediaMes = locVl14MediaMes - glbSnapShot("VlMensal").Value
              Else
                locVl14MediaMes = locVl14MediaMes + glbSnapShot("VlMensal").Value
              End If
            End If
          Else
            If glbSnapShot("inRetificacao").Value = "D" Then
              locVl14MediaAjuste = locVl14MediaAjuste - glbSnapShot("VlMensal").Value
            Else
              locVl14MediaAjuste = locVl14MediaAjuste + glbSnapShot("VlMensal").Value
            End If
          End If
        ElseIf glbSnapShot("cdverba").Value = locVerbaAdiantamento Then
          
          ' A type-9 posting is taken only while the total is still zero: rows of 150 then 80
          ' leave 150, while a first row of 0 lets the 80 count.
          If glbSnapShot("TpCalculo").Value <> 9 _
          Or (glbSnapShot("TpCalculo").Value = 9 _
          And locVl14AdmAnualJaPago = 0) Then
            ' For the advance verbas the reversing flag is C rather than D.
            If glbSnapShot("inRetificacao").Value = "C" Then
              locVl14AdmAnualJaPago = locVl14AdmAnualJaPago - glbSnapShot("VlMensal").Value
            Else
              locVl14AdmAnualJaPago = locVl14AdmAnualJaPago + glbSnapShot("VlMensal").Value
            End If
          End If

        ElseIf glbSnapShot("cdverba").Value = locVerbaAdiantamentoMed Then
         
          If glbSnapShot("TpCalculo").Value <> 9 _
          Or (glbSnapShot("TpCalculo").Value = 9 _
          And locVl14AdmMediaAnualJaPago = 0) Then
            If glbSnapShot("inRetificacao").Value = "C" Then
              locVl14AdmMediaAnualJaPago = locVl14AdmMediaAnualJaPago - glbSnapShot("VlMensal").Value
            Else
              locVl14AdmMediaAnualJaPago = locVl14AdmMediaAnualJaPago + glbSnapShot("VlMensal").Value
            End If
          End If
      
        ElseIf glbSnapShot("cdverba").Value = locAdiantamentoAdm Then
          
          ' The same zero rule is applied to the published annual total itself, and each counted
          ' row also updates Glbdt14sAnt.
          If glbSnapShot("TpCalculo").Value <> 9 _
          Or (glbSnapShot("TpCalculo").Value = 9 _
          And Glbvl14sAnualCalculado = 0) Then
            Glbdt14sAnt = glbSnapShot("DtCompetencia").Value
            If glbSnapShot("inRetificacao").Value = "D" Then
              Glbvl14sAnualCalculado = Glbvl14sAnualCalculado - glbSnapShot("VlMensal").Value
            Else
              Glbvl14sAnualCalculado = Glbvl14sAnualCalculado + glbSnapShot("VlMensal").Value
            End If
          End If

        ElseIf glbSnapShot("cdverba").Value = locAdiantamentoMedAdm Then
         
          If glbSnapShot("TpCalculo").Value <> 9 _
          Or (glbSnapShot("TpCalculo").Value = 9 _
          And Glbvl14sMediaAnualCalculado = 0) Then
            If glbSnapShot("inRetificacao").Value = "D" Then
              Glbvl14sMediaAnualCalculado = Glbvl14sMediaAnualCalculado - glbSnapShot("VlMensal").Value
            Else
              Glbvl14sMediaAnualCalculado = Glbvl14sMediaAnualCalculado + glbSnapShot("VlMensal").Value
            End If
          End If
      
        End If
        glbSnapShot.MoveNext
      Loop
      glbSnapShot.Close
      
      ' The net result subtracts what was already paid in advance: 1000 in month postings, 0 in
      ' adjustments and 400 already paid give 600.
      Glbvl14sCalculado = locVl14Ajuste + locVl14Mes - locVl14AdmAnualJaPago
      Glbvl14sMediaCalculado = locVl14MediaAjuste + locVl14MediaMes - locVl14AdmMediaAnualJaPago
    End If
  End Sub
    
End Module
