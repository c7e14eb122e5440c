' Rebuilds the formula linked to an incidence and a verba, using two on-screen lists of verbas:
' one list is added and the other is subtracted. Vincula_Formula first points the Verba row at the
' formula number in locFormula. It then replaces the VerbaIncidencia rows for the incidence typed
' in mskcdIncidenciaCalculo and replaces the BaseFormula steps. Last, it writes the Formula row
' with a composition text built along the way. Each list entry has a two-character type prefix and
' ends with a verba code in its last four characters. Every statement runs in this fixed order
' through supCreateRecordset, and the first failure jumps to Erro.
Imports SULibrary
Imports SUControls
Imports VBLibrary

Partial Public Class clrIncidenciaCalculo
   Inherits SUControlador

   ''' <summary>
   ''' Returns -1 when every statement succeeded and 0 once one fails. PVerba selects the Verba row
   ''' and pDescricao becomes DsFormula. The incidence code is read from mskcdIncidenciaCalculo, and
   ''' locFormula and locExisteFormula must already be set.
   ''' </summary>
   Private Function Vincula_Formula(PVerba, PIncidencia, pDescricao) As Short
      ' Declared as Object but only ever assigned strings; it accumulates the text stored in
      ' dsComposicaoFormula.
      Dim locSdFormula As Object = Nothing
      ' locContFormula numbers the BaseFormula rows across both lists, so negative entries
      ' continue the sequence after the positive ones; locContVerbas indexes the list being
      ' walked.
      Dim locContFormula, locContVerbas As Short
      ' Holds the chosen base code with a leading space; it is used only in the composition text.
      Dim lcBaseCalculo As String = ""
      Dim lcDsFormula As String = ""

      ' The wait caption is set only on the desktop, where pnlAviso is a VB6Label.
      If supAmbienteDesktop() Then
            CType(pnlAviso, VB6Label).Caption = "Aguarde... Vinculando Fórmula"

      End If
      TiraVerbasMedia()

      ' Preset so that every path reaching Exit Function reports -1; only the Erro label
      ' overwrites it with 0.
      Vincula_Formula = -1

      ' Links the verba to the formula number already held in locFormula; both numbers are
      ' concatenated unquoted into the statement.
      glbSQL = "UPDATE Verba SET "
      glbSQL = glbSQL & "cdFormula = " & CStr(locFormula)
      glbSQL = glbSQL & " WHERE "
      glbSQL = glbSQL & "CdVerba = " & PVerba
      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
         GoTo Erro
      End If

      'APAGAR A INCIDENCIA ANTES DE INSERI-LA
      glbSQL = "DELETE from VerbaIncidencia where cdIncidencia= " & CType(mskcdIncidenciaCalculo, ISUControl).Text
      ' Clearing every VerbaIncidencia row for this incidence first lets the loops rebuild the set
      ' from scratch, so entries removed from the lists disappear and saving again adds no
      ' duplicates.
      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
         GoTo Erro
      End If


      ' Inserts one row per entry of the positive list, each marked with inOperacao "+"; an empty
      ' list inserts nothing.
      For locContVerbas = 0 To lstVerbaIncidenciaPositivo.ListCount - 1

         glbSQL = "INSERT INTO VerbaIncidencia ("
         glbSQL = glbSQL & "cdIncidencia, "
         glbSQL = glbSQL & "cdTipoMedia, "
         glbSQL = glbSQL & "cdverba, "
         glbSQL = glbSQL & "inOperacao) "
         glbSQL = glbSQL & "VALUES ("
         glbSQL = glbSQL & CType(mskcdIncidenciaCalculo, ISUControl).Text
         ' The first two characters of the entry are its type prefix. glbParametro is a shared
         ' global that is overwritten on each pass.
         glbParametro = Mid(lstVerbaIncidenciaPositivo.List(locContVerbas), 1, 2)

         ' Maps the prefix to cdTipoMedia: 91→1, 92→2, 93→3, 94→4, 95→5, 81→7, 82→8, anything
         ' else→0. lcDsFormula keeps the same digit for the log line.
         Select Case glbParametro
            Case "81" ' TRCT
               glbSQL = glbSQL & ",7"
               lcDsFormula = "7"
            Case "91" ' REN
               glbSQL = glbSQL & ",1"
               lcDsFormula = "1"
            Case "82" ' DCBG
               glbSQL = glbSQL & ",8"
               lcDsFormula = "8"
            Case "92" ' DCBH
               glbSQL = glbSQL & ",2"
               lcDsFormula = "2"
            Case "93" ' FER
               glbSQL = glbSQL & ",3"
               lcDsFormula = "3"
            Case "94" ' 13S
               glbSQL = glbSQL & ",4"
               lcDsFormula = "4"
            Case "95" ' ABN
               glbSQL = glbSQL & ",5"
               lcDsFormula = "5"
            Case Else
               glbSQL = glbSQL & ",0"
               lcDsFormula = "0"
         End Select


         ' Mid from Len-3 for 4 characters takes the last four characters of the entry, so "91 ABC
         ' 0123" gives "0123". Trim drops the padding of shorter codes, and the value is inserted
         ' unquoted as a number.
         glbSQL = glbSQL & ", " & Trim(Mid(lstVerbaIncidenciaPositivo.List(locContVerbas), VB6Methods.Len6(lstVerbaIncidenciaPositivo.List(locContVerbas)) - 3, 4))
         ' Each text value is wrapped in double quotes after passing through supDuplicaAspas, and
         ' the same pattern is used for every quoted value below.
         glbSQL = glbSQL & ", """ & supDuplicaAspas("+") & """"
         glbSQL = glbSQL & ")"


         If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
            GoTo Erro
         Else
            'LOG PARAMETROS DE CÁLCULO 
            eSocial_LogParametrosCalculo_Grava("Incidência de Cálculo", "INC VERBAINCIDENCIA - cdIncidencia:" & CType(mskcdIncidenciaCalculo, ISUControl).Text & " cdTipoMedia :" & lcDsFormula & " cd_verba : " & Trim(Mid(lstVerbaIncidenciaPositivo.List(locContVerbas), VB6Methods.Len6(lstVerbaIncidenciaPositivo.List(locContVerbas)) - 3, 4)))

         End If
      Next
      ' Same as the positive loop except that inOperacao is "-", so a change to the prefix mapping
      ' must be made in both loops.
      For locContVerbas = 0 To lstVerbaIncidenciaNegativo.ListCount - 1

         glbSQL = "INSERT INTO VerbaIncidencia ("
         glbSQL = glbSQL & "cdIncidencia, "
         glbSQL = glbSQL & "cdTipoMedia, "
         glbSQL = glbSQL & "cdverba, "
         glbSQL = glbSQL & "inOperacao) "
         glbSQL = glbSQL & "VALUES ("
         glbSQL = glbSQL & CType(mskcdIncidenciaCalculo, ISUControl).Text
         glbParametro = Mid(lstVerbaIncidenciaNegativo.List(locContVerbas), 1, 2)

         Select Case glbParametro
            Case "81" ' TRCT
               glbSQL = glbSQL & ",7"
               lcDsFormula = "7"
            Case "91" ' REN
               glbSQL = glbSQL & ",1"
               lcDsFormula = "1"
            Case "82" ' DCBG
               glbSQL = glbSQL & ",8"
               lcDsFormula = "8"
            Case "92" ' DCBH
               glbSQL = glbSQL & ",2"
               lcDsFormula = "2"
            Case "93" ' FER
               glbSQL = glbSQL & ",3"
               lcDsFormula = "3"
            Case "94" ' 13S
               glbSQL = glbSQL & ",4"
               lcDsFormula = "4"
            Case "95" ' ABN
               glbSQL = glbSQL & ",5"
               lcDsFormula = "5"
            Case Else
               glbSQL = glbSQL & ",0"
               lcDsFormula = "0"
         End Select

         glbSQL = glbSQL & ", " & Trim(Mid(lstVerbaIncidenciaNegativo.List(locContVerbas), VB6Methods.Len6(lstVerbaIncidenciaNegativo.List(locContVerbas)) - 3, 4))
         glbSQL = glbSQL & ", """ & supDuplicaAspas("-") & """"
         glbSQL = glbSQL & ")"

         If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
            GoTo Erro
         Else
            'LOG PARAMETROS DE CÁLCULO 
            eSocial_LogParametrosCalculo_Grava("Incidência de Cálculo", "INC VERBAINCIDENCIA - cdIncidencia:" & CType(mskcdIncidenciaCalculo, ISUControl).Text & " cdTipoMedia :" & lcDsFormula & " cd_verba : " & Trim(Mid(lstVerbaIncidenciaNegativo.List(locContVerbas), VB6Methods.Len6(lstVerbaIncidenciaNegativo.List(locContVerbas)) - 3, 4)))

         End If
      Next


      ' The formula's existing steps are removed before renumbering from 1, which keeps
      ' SqBaseFormula contiguous.
      glbSQL = "DELETE from BaseFormula where cdFormula = " & locFormula
      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
         GoTo Erro
      End If

      ' The composition text starts with "& ", and " # " is appended after both loops.
      locSdFormula = "& "
      locContFormula = 0
      ' ListIndex 0→VM, 1→VI, 2→QM. Any other index, including -1 when nothing is selected, falls
      ' to QI, and the same mapping is repeated below for tpLancamento.
      If cboValor.ListIndex = 0 Then
         lcBaseCalculo = " VM"
      ElseIf cboValor.ListIndex = 1 Then
         lcBaseCalculo = " VI"
      ElseIf cboValor.ListIndex = 2 Then
         lcBaseCalculo = " QM"
      Else
         lcBaseCalculo = " QI"
      End If

      For locContVerbas = 0 To lstVerbaIncidenciaPositivo.ListCount - 1
         locContFormula = locContFormula + 1
         ' Each entry appends its sign, the base, the code padded to four digits, then the prefix
         ' and a space. With VM selected, "91 ABC 123" yields " 123", then "123", then "0123",
         ' adding "+ VM012391 ".
         locSdFormula = locSdFormula & "+" & lcBaseCalculo & VB6Methods.Format6(Trim(Mid(lstVerbaIncidenciaPositivo.List(locContVerbas), VB6Methods.Len6(lstVerbaIncidenciaPositivo.List(locContVerbas)) - 3, 4)), "0000", 0, 0)
         glbParametro = Mid(lstVerbaIncidenciaPositivo.List(locContVerbas), 1, 2)

         ' Unknown prefixes are written as "00" in the text, but as 0 in cdTipoMedia and
         ' InMesReferencia.
         Select Case glbParametro
            Case "81" ' TRCT
               locSdFormula = locSdFormula & "81 "
            Case "91" ' REN
               locSdFormula = locSdFormula & "91 "
            Case "82" ' DCBG
               locSdFormula = locSdFormula & "82 "
            Case "92" ' DCBH
               locSdFormula = locSdFormula & "92 "
            Case "93" ' FER
               locSdFormula = locSdFormula & "93 "
            Case "94" ' 13S
               locSdFormula = locSdFormula & "94 "
            Case "95" ' ABN
               locSdFormula = locSdFormula & "95 "
            Case Else
               locSdFormula = locSdFormula & "00 "
         End Select

         glbSQL = "INSERT INTO BaseFormula ("
         glbSQL = glbSQL & "cdFormula, "
         glbSQL = glbSQL & "CdEtapa, "
         glbSQL = glbSQL & "TpEtapa, "
         glbSQL = glbSQL & "SqBaseFormula, "
         glbSQL = glbSQL & "tpLancamento, "
         glbSQL = glbSQL & "cdConteudo, "
         glbSQL = glbSQL & "TpOperacao, "
         glbSQL = glbSQL & "InMesReferencia) "
         glbSQL = glbSQL & "VALUES ("
         ' CdEtapa and TpEtapa are fixed at 1, and SqBaseFormula takes the running counter.
         glbSQL = glbSQL & locFormula
         glbSQL = glbSQL & ", " & 1
         glbSQL = glbSQL & ", " & 1
         glbSQL = glbSQL & ", " & locContFormula

         If cboValor.ListIndex = 1 Then
            glbSQL = glbSQL & ", """ & supDuplicaAspas("VI") & """"
         ElseIf cboValor.ListIndex = 0 Then
            glbSQL = glbSQL & ", """ & supDuplicaAspas("VM") & """"
         ElseIf cboValor.ListIndex = 2 Then
            glbSQL = glbSQL & ", """ & supDuplicaAspas("QM") & """"
         Else
            glbSQL = glbSQL & ", """ & supDuplicaAspas("QI") & """"
         End If

         ' cdConteudo gets the verba code, extracted with the same last-four-characters rule used
         ' for VerbaIncidencia.
         glbSQL = glbSQL & ", " & Trim(Mid(lstVerbaIncidenciaPositivo.List(locContVerbas), VB6Methods.Len6(lstVerbaIncidenciaPositivo.List(locContVerbas)) - 3, 4))
         glbSQL = glbSQL & ", """ & supDuplicaAspas("+") & """"

         glbParametro = Mid(lstVerbaIncidenciaPositivo.List(locContVerbas), 1, 2)

         ' InMesReferencia receives the prefix itself as a number from 81 to 95, or 0 for any
         ' other prefix.
         Select Case glbParametro
            Case "81" ' TRCT
               glbSQL = glbSQL & ", " & 81
            Case "91" ' REN
               glbSQL = glbSQL & ", " & 91
            Case "82" ' DCBG
               glbSQL = glbSQL & ", " & 82
            Case "92" ' DCBH
               glbSQL = glbSQL & ", " & 92
            Case "93" ' FER
               glbSQL = glbSQL & ", " & 93
            Case "94" ' 13S
               glbSQL = glbSQL & ", " & 94
            Case "95" ' ABN
               glbSQL = glbSQL & ", " & 95
            Case Else
               glbSQL = glbSQL & ", " & 0
         End Select

         glbSQL = glbSQL & ")"

         If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
            GoTo Erro
         End If
      Next

      For locContVerbas = 0 To lstVerbaIncidenciaNegativo.ListCount - 1
         ' The counter carries on from the positive list, so three positive and two negative
         ' entries get sequences 1–3 and then 4–5.
         locContFormula = locContFormula + 1
         locSdFormula = locSdFormula & "-" & lcBaseCalculo & VB6Methods.Format6(Trim(Mid(lstVerbaIncidenciaNegativo.List(locContVerbas), VB6Methods.Len6(lstVerbaIncidenciaNegativo.List(locContVerbas)) - 3, 4)), "0000", 0, 0)
         glbParametro = Mid(lstVerbaIncidenciaNegativo.List(locContVerbas), 1, 2)

         Select Case glbParametro
            Case "81" ' TRCT
               locSdFormula = locSdFormula & "81 "
            Case "91" ' REN
               locSdFormula = locSdFormula & "91 "
            Case "82" ' DCBG
               locSdFormula = locSdFormula & "82 "
            Case "92" ' DCBH
               locSdFormula = locSdFormula & "92 "
            Case "93" ' FER
               locSdFormula = locSdFormula & "93 "
            Case "94" ' 13S
               locSdFormula = locSdFormula & "94 "
            Case "95" ' ABN
               locSdFormula = locSdFormula & "95 "
            Case Else
               locSdFormula = locSdFormula & "00 "
         End Select

         glbSQL = "INSERT INTO BaseFormula ("
         glbSQL = glbSQL & "cdFormula, "
         glbSQL = glbSQL & "CdEtapa, "
         glbSQL = glbSQL & "TpEtapa, "
         glbSQL = glbSQL & "SqBaseFormula, "
         glbSQL = glbSQL & "tpLancamento, "
         glbSQL = glbSQL & "cdConteudo, "
         glbSQL = glbSQL & "TpOperacao, "
         glbSQL = glbSQL & "InMesReferencia) "
         glbSQL = glbSQL & "VALUES ("
         glbSQL = glbSQL & locFormula
         glbSQL = glbSQL & ", " & 1
         glbSQL = glbSQL & ", " & 1
         glbSQL = glbSQL & ", " & locContFormula

         If cboValor.ListIndex = 1 Then
            glbSQL = glbSQL & ", """ & supDuplicaAspas("VI") & """"
         ElseIf cboValor.ListIndex = 0 Then
            glbSQL = glbSQL & ", """ & supDuplicaAspas("VM") & """"
         ElseIf cboValor.ListIndex = 2 Then
            glbSQL = glbSQL & ", """ & supDuplicaAspas("QM") & """"
         Else
            glbSQL = glbSQL & ", """ & supDuplicaAspas("QI") & """"
         End If

         glbSQL = glbSQL & ", " & Trim(Mid(lstVerbaIncidenciaNegativo.List(locContVerbas), VB6Methods.Len6(lstVerbaIncidenciaNegativo.List(locContVerbas)) - 3, 4))
         glbSQL = glbSQL & ", """ & supDuplicaAspas("-") & """"

         glbParametro = Mid(lstVerbaIncidenciaNegativo.List(locContVerbas), 1, 2)

         Select Case glbParametro
            Case "81" ' TRCT
               glbSQL = glbSQL & ", " & 81
            Case "91" ' REN
               glbSQL = glbSQL & ", " & 91
            Case "82" ' DCBG
               glbSQL = glbSQL & ", " & 82
            Case "92" ' DCBH
               glbSQL = glbSQL & ", " & 92
            Case "93" ' FER
               glbSQL = glbSQL & ", " & 93
            Case "94" ' 13S
               glbSQL = glbSQL & ", " & 94
            Case "95" ' ABN
               glbSQL = glbSQL & ", " & 95
            Case Else
               glbSQL = glbSQL & ", " & 0
         End Select

         glbSQL = glbSQL & ")"


         If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
            GoTo Erro
         End If
      Next


      ' Trim removes the trailing space left by the last entry before " # " is added. One positive
      ' entry gives "& + VM012391 # ", and two empty lists give "& # ".
      locSdFormula = Trim(locSdFormula) & " # "


      ' locExisteFormula chooses between update and insert, so it must reflect whether a Formula
      ' row for locFormula already exists. Both paths write nrEtapaBaseCalculo 0 and
      ' nrEtapaComplemento -1.
      If locExisteFormula Then
         glbSQL = "UPDATE Formula SET "
         glbSQL = glbSQL & "cdFormula = " & CStr(locFormula)
         glbSQL = glbSQL & ", DsFormula = " & """" & supDuplicaAspas(pDescricao) & """"
         glbSQL = glbSQL & ", nrEtapaBaseCalculo = " & CStr(0)
         glbSQL = glbSQL & ", nrEtapaComplemento = " & CStr(-1)
         glbSQL = glbSQL & ", dsComposicaoFormula = " & """" & supDuplicaAspas(locSdFormula) & """"
         glbSQL = glbSQL & " WHERE "
         glbSQL = glbSQL & "CdFormula = " & CStr(locFormula)
      Else
         glbSQL = "INSERT INTO Formula ("
         glbSQL = glbSQL & "cdFormula, "
         glbSQL = glbSQL & "DsFormula, "
         glbSQL = glbSQL & "nrEtapaBaseCalculo, "
         glbSQL = glbSQL & "nrEtapaComplemento, "
         glbSQL = glbSQL & "dsComposicaoFormula) "
         glbSQL = glbSQL & "VALUES ("
         glbSQL = glbSQL & CStr(locFormula)
         glbSQL = glbSQL & ", " & """" & supDuplicaAspas(pDescricao) & """"
         glbSQL = glbSQL & ", " & CStr(0)
         glbSQL = glbSQL & ", " & CStr(-1)
         glbSQL = glbSQL & ", " & """" & supDuplicaAspas(locSdFormula) & """"
         glbSQL = glbSQL & ")"
      End If
      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
         GoTo Erro
      End If

      ' The success path leaves here before Erro, keeping the -1 preset at the start.
      Exit Function

' Reached from any failed statement. Statements that already ran are not reversed here, so some
' tables may already be rewritten when 0 is returned.
Erro:
      Vincula_Formula = 0

   End Function

End Class
