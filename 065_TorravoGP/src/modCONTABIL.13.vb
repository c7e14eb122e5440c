' Tags rows of the payroll accounting table named by PTabela with the incidence verba that drives
' each retention verba. Null cdVerbaRetencao values are first set to 0, then the retention pairs
' for the integration type are read, keeping only those whose retention code has no entry in the
' matching Variavel table. For each pair the verbas feeding the retention are listed through
' VerbaIncidencia. The table's rows for those verbas are walked per employee and contract, keeping
' the highest-valued row flagged "B". That row's cdVerba is written into cdVerbaRetencao of the
' base verba row with the same competence, calculation type, habilitation and rectification flag.
Option Strict Off
Option Explicit On

Imports SulLibrary.modSulLib
Imports SulLibrary.modSusql
Imports Torravo.GP.modComum
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Public Module modCONTABIL
   ''' <summary>
   ''' One contract's verba amount and balance at an accounting location, keyed by employee
   ''' registration and contract sequence.
   ''' </summary>
   Friend Structure TypValorVerba
      Dim cdMatricula As Integer
      Dim Sqcontrato As Short
      Dim cdLocalContabil As Short
      Dim cdVerba As Short
      Dim vlVerba As Double
      Dim vlSaldo As Double
   End Structure
   ''' <summary>
   ''' Both parameters are untyped and pasted straight into SQL text: PTabela is a table name and
   ''' PTipoIntegracao is both a filter value and the suffix of the Variavel table name, so 3 reads
   ''' Variavel3.
   ''' </summary>
   Public Sub XXXProcessaVerbasRetencaoFichaAnt(ByVal PTipoIntegracao, ByVal PTabela)
      'exemplo PTipoIntegracao = 3
      'exemplo PTabela = Financeiro3
      Dim Rc As DAORecordset
      Dim RcRetencao As DAORecordset
      Dim ListaVerbas As String = ""
      Dim Mydtcompetencia As String = ""
      Dim MyValor As Double
      Dim MyMatricula As Integer
      Dim MySqcontrato As Short
      Dim Mycdverba As Short
      Dim MyinRetificacao As String = ""
      Dim MytpCalculo As Short
      Dim MysqHabilitacao As Short
      Dim MycdVerbaRetencao As Short
      ' Gives rows with no retention yet a 0 code before any of them are tagged below.
      glbSQL = "Update " & PTabela
      glbSQL = glbSQL & " set cdVerbaRetencao = 0 where cdVerbaRetencao is null"
      If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Atualizacao, glbPlataforma) Then
         'retorna
         Exit Sub
      End If

      glbSQL = "Select cdVerba,cdVerbaRetencao,nrSequenciaIndicadorContabil from VerbaRetencao"
      glbSQL = glbSQL & " where cdTipoIntegracao =" & PTipoIntegracao
      ' Drops retention codes already present as a cdVerba in Variavel<n>; the group by collapses
      ' duplicate triples.
      glbSQL = glbSQL & " and cdVerbaRetencao not in "
      glbSQL = glbSQL & " (Select Variavel" & PTipoIntegracao & ".cdVerba" & " from Variavel" & PTipoIntegracao
      glbSQL = glbSQL & " where Variavel" & PTipoIntegracao & ".cdVerba = VerbaRetencao.cdVerbaRetencao) "
      glbSQL = glbSQL & " group by cdVerba,cdVerbaRetencao,nrSequenciaIndicadorContabil"
      If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SQLServer, glbPlataforma) Then
         'retorna
         Exit Sub
      End If
      If glbSnapShot.EOF Then
         glbSnapShot.Close()
         Exit Sub
      End If
      ' glbSnapShot is the shared result every supCreateRecordset call without its own target
      ' refills, so the pair list is cloned before the next query overwrites it.
      RcRetencao = glbSnapShot.Clone
      glbSnapShot.Close()
      While Not RcRetencao.EOF
         glbSQL = "Select * from VerbaIncidencia "
         glbSQL = glbSQL & " where cdIncidencia =" & RcRetencao("cdVerbaRetencao").Value
         If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SQLServer, glbPlataforma) Then
            'retorna
            Exit Sub
         End If
         ' Builds a comma-terminated list, e.g. "10,11,"; the query below drops the last character
         ' to get "10,11".
         ListaVerbas = ""
         Do While Not glbSnapShot.EOF
            ListaVerbas = ListaVerbas & glbSnapShot("cdVerba").Value & ","
            glbSnapShot.MoveNext()
         Loop
         glbSnapShot.Close()
         ' A retention with no incidence verbas is skipped.
         If Len6(ListaVerbas) = 0 Then
         Else
            glbSQL = "Select * from " & PTabela
            glbSQL = glbSQL & " where nrSequenciaIndicadorContabil = " & RcRetencao("nrSequenciaIndicadorContabil").Value
            glbSQL = glbSQL & " and cdVerba in(" & Mid(ListaVerbas, 1, Len6(ListaVerbas) - 1) & ")"
            ' Sorting keeps each employee's rows together, which the key-change test below depends
            ' on.
            glbSQL = glbSQL & " order by cdMatricula,sqContrato,vlMensal"
            If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SQLServer, glbPlataforma, Rc) Then
               'retorna
               Exit Sub
            End If
            Dim NrRegs As Integer = 0
            Do While Not Rc.EOF

               NrRegs = NrRegs + 1
               ' Shows the pair, the employee and "n of total", using the recordset's row count.
               InstanciaProgressoCria("Processando...", 0, False, "Verba => " & RcRetencao("cdVerba").Value & " Verba Retenção = " & RcRetencao("cdVerbaRetencao").Value & " Matr. " & Rc("cdMatricula").Value & "/" & Rc("Sqcontrato").Value & "(" & NrRegs & " de " & Rc.RecordCount & ")", "", "", "", False)

               DoEvents6()

               ' The key is registration and contract joined as text; MyMatricula > 0 prevents a
               ' write before any row is held. Example: 100/1 rows of 50 and 80 flagged "B" leave
               ' 80's row held, and the first 101/1 row writes it out.
               If (CStr(MyMatricula) & CStr(MySqcontrato)) <> (CStr(Rc("cdMatricula").Value) & CStr(Rc("Sqcontrato").Value)) And MyMatricula > 0 Then

                  glbSQL = "Update " & PTabela
                  glbSQL = glbSQL & " set cdVerbaRetencao = " & MycdVerbaRetencao
                  glbSQL = glbSQL & " where cdMatricula =" & MyMatricula
                  glbSQL = glbSQL & "   and sqContrato =" & MySqcontrato
                  ' The competence goes in as a #month/day/year# date literal.
                  glbSQL = glbSQL & "   and dtCompetencia =#" & Format6(Mydtcompetencia, "mm/dd/yyyy", 0, 0) & "#"
                  glbSQL = glbSQL & "   and tpCalculo =" & MytpCalculo
                  glbSQL = glbSQL & "   and sqHabilitacao =" & MysqHabilitacao
                  glbSQL = glbSQL & "   and cdVerba =" & RcRetencao("cdVerba").Value
                  ' Doubling single quotes keeps the flag a valid SQL string.
                  glbSQL = glbSQL & "   and inRetificacao = '" & Replace(MyinRetificacao, "'", "''") & "'"
                  If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Atualizacao, glbPlataforma) Then
                     'retorna
                     Exit Sub
                  End If
                  ' The new key is seeded from its first row, whatever its inRetificacao flag.
                  MyValor = 0
                  MyMatricula = Rc("cdMatricula").Value
                  MySqcontrato = Rc("Sqcontrato").Value
                  MyValor = Rc("vlMensal").Value
                  Mydtcompetencia = Rc("DtCompetencia").Value

                  MytpCalculo = Rc("tpCalculo").Value
                  MysqHabilitacao = Rc("sqHabilitacao").Value
                  MycdVerbaRetencao = Rc("cdVerba").Value
                  MyinRetificacao = Rc("inRetificacao").Value
               Else

                  ' A later row replaces the held one only if flagged "B" and larger; with nothing
                  ' held yet (all zero), the first "B" row above 0 is taken.
                  If (Rc("vlMensal").Value > MyValor) And Rc("inRetificacao").Value = "B" Then
                     MyValor = Rc("vlMensal").Value
                     Mydtcompetencia = Rc("DtCompetencia").Value

                     MytpCalculo = Rc("tpCalculo").Value
                     MysqHabilitacao = Rc("sqHabilitacao").Value
                     MycdVerbaRetencao = Rc("cdVerba").Value
                     MyinRetificacao = Rc("inRetificacao").Value

                     MyMatricula = Rc("cdMatricula").Value
                     MySqcontrato = Rc("Sqcontrato").Value

                  End If

               End If
               Rc.MoveNext()
            Loop
            Rc.Close()

            ' Writes out the last key's held row, since the loop only writes when the key changes.
            If MyValor > 0 Then
               glbSQL = "Update " & PTabela
               glbSQL = glbSQL & " set cdVerbaRetencao = " & MycdVerbaRetencao
               glbSQL = glbSQL & " where cdMatricula =" & MyMatricula
               glbSQL = glbSQL & "   and sqContrato =" & MySqcontrato
               glbSQL = glbSQL & "   and dtCompetencia =#" & Format6(Mydtcompetencia, "mm/dd/yyyy", 0, 0) & "#"
               glbSQL = glbSQL & "   and tpCalculo =" & MytpCalculo
               glbSQL = glbSQL & "   and sqHabilitacao =" & MysqHabilitacao
               glbSQL = glbSQL & "   and cdVerba =" & RcRetencao("cdVerba").Value
               glbSQL = glbSQL & "   and inRetificacao = '" & Replace(MyinRetificacao, "'", "''") & "'"
               If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Atualizacao, glbPlataforma) Then
                  'retorna
                  Exit Sub
               End If
            End If
         End If
         RcRetencao.MoveNext()

      End While
      RcRetencao.Close()
      ' Closes the progress display created for each row.
      InstanciaProgressoDestroi()

   End Sub

End Module
