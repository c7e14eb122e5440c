' Registers the set of fields used by report type 7 by inserting fixed (cdTipoRelatorio, cdCampo)
' pairs into TipoRelatorioXCampo. The single routine reuses the two shared globals glbSql1 and
' glbSql2 for every statement: it overwrites them, joins them and passes the text to
' supCreateRecordset together with the shared connection globals glbDatabase, glbDataBaseODBC and
' glbPlataforma. Those connection globals must already be set before the sub is called. Every
' value is a literal, so the routine takes no input and reads nothing back from the database.
Imports SULibrary

Module modDIRF

    ''' <summary>
    ''' Issues one INSERT per field code, in the order written, each through its own
    ''' supCreateRecordset call. Nothing here checks whether a pair already exists, so calling it a
    ''' second time sends the same inserts again. There is no transaction or error handling in this
    ''' sub, so if a call throws, the sub stops and the rows inserted before it are not undone here.
    ''' </summary>
    Public Sub subInsertTipoRelatorioXCampo2005()

        'iTipoRelatorio = 7 ---> DIRF 2005

        'Trabajo Assalariado-Todos o
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        ' The two globals are joined with a plain "&", so this step yields "INSERT INTO
        ' TipoRelatorioXCampo(cdTipoRelatorio,cdCampo)  VALUES(7,2)". The doubled space comes from
        ' the trailing space in glbSql1 and the leading space in glbSql2, and SQL ignores it.
        glbSql2 = " VALUES(7,2)"

        ' Every call in this sub passes 0 as the second argument and TipoRecordset.Rs_ExecuteDML
        ' as the mode, along with the same database, ODBC and platform globals. The return value
        ' is never read, so the sub cannot tell whether the insert succeeded.
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, _
                      glbDataBaseODBC, _
                       TipoRecordset.Rs_ExecuteDML, glbPlataforma)

        'Nombre Deponente

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        ' Only glbSql2 changes from one statement to the next. glbSql1 is reassigned each time
        ' with the same text, so every block stands alone even if a called routine were to change
        ' the global.
        glbSql2 = " VALUES(7,13)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, _
               glbDataBaseODBC, _
                TipoRecordset.Rs_ExecuteDML, glbPlataforma)

        'Dependente 1 	CPF
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        ' From here on the dependent fields come in pairs: a CPF code, then the name code that
        ' follows it. The pairs climb 169/170, 207/212, 213/214, 215/223 and onward, so the codes
        ' are not evenly spaced and must be copied exactly.
        glbSql2 = " VALUES(7,169)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, _
               glbDataBaseODBC, _
                TipoRecordset.Rs_ExecuteDML, glbPlataforma)

        'Nombre
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,170)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, _
               glbDataBaseODBC, _
                TipoRecordset.Rs_ExecuteDML, glbPlataforma)

        'Rendimento pago a este dependente Imposto retido em nome desse dependente

        'Dependente 2 	CPF
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        ' The commented-out income and withheld-tax line just above adds no row. Dependent 2
        ' starts directly with its CPF code, 207.
        glbSql2 = " VALUES(7,207)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, _
            glbDataBaseODBC, _
             TipoRecordset.Rs_ExecuteDML, glbPlataforma)
        'Nombre 

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,212)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, _
            glbDataBaseODBC, _
             TipoRecordset.Rs_ExecuteDML, glbPlataforma)

        'Dependente 3 	CPF

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,213)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, _
           glbDataBaseODBC, _
            TipoRecordset.Rs_ExecuteDML, glbPlataforma)
        'Nombre 

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,214)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, _
          glbDataBaseODBC, _
           TipoRecordset.Rs_ExecuteDML, glbPlataforma)

        'Dependente 4 	CPF

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,215)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, _
           glbDataBaseODBC, _
            TipoRecordset.Rs_ExecuteDML, glbPlataforma)


        'Nombre 

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,223)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, _
           glbDataBaseODBC, _
            TipoRecordset.Rs_ExecuteDML, glbPlataforma)

        'Dependente 5 	CPF 5

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        ' The codes from 224 up to 240 run without gaps, alternating between CPF and name, one
        ' pair per dependent from 5 through 12. That is why each new block here just adds one to
        ' the previous value.
        glbSql2 = " VALUES(7,224)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, _
         glbDataBaseODBC, _
          TipoRecordset.Rs_ExecuteDML, glbPlataforma)

        'Nombre 

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,225)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, _
              glbDataBaseODBC, _
               TipoRecordset.Rs_ExecuteDML, glbPlataforma)

        'Dependente 6 	CPF

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,226)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, _
             glbDataBaseODBC, _
              TipoRecordset.Rs_ExecuteDML, glbPlataforma)
        'Nombre 

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,227)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, _
     glbDataBaseODBC, _
      TipoRecordset.Rs_ExecuteDML, glbPlataforma)

        'Dependente 7 	CPF

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,228)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, _
    glbDataBaseODBC, _
     TipoRecordset.Rs_ExecuteDML, glbPlataforma)

        'Nombre 

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,229)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, _
     glbDataBaseODBC, _
      TipoRecordset.Rs_ExecuteDML, glbPlataforma)

        'DEPENDIENTE 8 	CPF 8

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        ' The heading above this block is written in capitals, but the block works the same as the
        ' others. CPF 230 and name 231 form the pair for dependent 8.
        glbSql2 = " VALUES(7,230)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, _
       glbDataBaseODBC, _
        TipoRecordset.Rs_ExecuteDML, glbPlataforma)

        'Dependente   Nombre 

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,231)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, _
      glbDataBaseODBC, _
       TipoRecordset.Rs_ExecuteDML, glbPlataforma)

        'Dependente 9 	CPF

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,232)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, _
     glbDataBaseODBC, _
      TipoRecordset.Rs_ExecuteDML, glbPlataforma)

        'Nombre 

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,233)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, _
      glbDataBaseODBC, _
       TipoRecordset.Rs_ExecuteDML, glbPlataforma)

        'Dependente 10 	CPF

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,234)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, _
      glbDataBaseODBC, _
       TipoRecordset.Rs_ExecuteDML, glbPlataforma)

        'Nombre 

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,235)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, _
      glbDataBaseODBC, _
       TipoRecordset.Rs_ExecuteDML, glbPlataforma)

        'Dependente 11 	CPF

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,236)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, _
      glbDataBaseODBC, _
       TipoRecordset.Rs_ExecuteDML, glbPlataforma)

        'Nombre 

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,237)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, _
       glbDataBaseODBC, _
        TipoRecordset.Rs_ExecuteDML, glbPlataforma)

        'CPF 12 

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        ' Its heading says only "CPF 12", but it follows the same pattern: CPF code 238 here, and
        ' the name code 239 in the next block.
        glbSql2 = " VALUES(7,238)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, _
      glbDataBaseODBC, _
       TipoRecordset.Rs_ExecuteDML, glbPlataforma)

        'Dependente   Nombre 

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,239)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, _
      glbDataBaseODBC, _
       TipoRecordset.Rs_ExecuteDML, glbPlataforma)

        'Dependente 13 	CPF

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        ' Dependent 13 has only this CPF block and no name block, so the next insert jumps to 242.
        glbSql2 = " VALUES(7,240)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, _
       glbDataBaseODBC, _
        TipoRecordset.Rs_ExecuteDML, glbPlataforma)

        'Dependente 14 	CPF

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        ' Dependents 14 and 15 return to the CPF/name pairing with 242/243 and 244/245. Dependent
        ' 16 that follows inserts only its CPF code, 246.
        glbSql2 = " VALUES(7,242)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, _
     glbDataBaseODBC, _
      TipoRecordset.Rs_ExecuteDML, glbPlataforma)

        'Nombre 

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,243)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, _
    glbDataBaseODBC, _
     TipoRecordset.Rs_ExecuteDML, glbPlataforma)

        'Dependente 15 	CPF
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,244)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, _
    glbDataBaseODBC, _
     TipoRecordset.Rs_ExecuteDML, glbPlataforma)

        'Nombre 

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,245)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, _
    glbDataBaseODBC, _
     TipoRecordset.Rs_ExecuteDML, glbPlataforma)

        'Dependente 16 	CPF

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,246)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, _
     glbDataBaseODBC, _
      TipoRecordset.Rs_ExecuteDML, glbPlataforma)

        'Pagos Directamente al Trabajador O
        '    15 	Parcela isenta de aposentadoria, pensão, reserva remunerada e reforma por moléstia grave 	2
        '    16 	Parcela isenta de aposentadoria, pensão, reserva remunerada e reforma por aposentadoria/ reforma por acidente em serviço 	1
        '    17 	Parcela isenta de aposentadoria, pensão, reserva remunerada e reforma por moléstia profissional ou molestia grave 	2
        '    18 	Parcela isenta de pensão, reserva remunerada ou reforma por doença grave 	2
        '    19 	Parcela isenta de pensão por morte de portador de moléstia profissional ou grave 	2
        'Parcela isenta 13 salário (Complemento)
        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        ' The numbered lines above (15 to 19) are comments only and insert no rows. Only the
        ' 13th-salary exempt portion is registered here, as code 257.
        glbSql2 = " VALUES(7,257)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, _
           glbDataBaseODBC, _
            TipoRecordset.Rs_ExecuteDML, glbPlataforma)

        '16 	Imposto de renda retido na fonte 	Q02 

        'Padre:

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        ' This block inserts field code 0 under the "Padre:" heading. Like every other value in
        ' this sub, it is a literal and is not looked up or checked against any other table here.
        glbSql2 = " VALUES(7,0)"


        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, _
       glbDataBaseODBC, _
        TipoRecordset.Rs_ExecuteDML, glbPlataforma)
        'Beneficiário Principal do Plano

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        ' The plan-related fields begin here. Code 273 is inserted for the plan's main
        ' beneficiary.
        glbSql2 = " VALUES(7,273)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, _
   glbDataBaseODBC, _
    TipoRecordset.Rs_ExecuteDML, glbPlataforma)

        'Pagador / Beneficiário

        'M 	Movimentação do plano

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        ' The "Pagador / Beneficiário" heading above adds no row. Only the plan-movement field,
        ' 284, is inserted here.
        glbSql2 = " VALUES(7,284)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, _
   glbDataBaseODBC, _
    TipoRecordset.Rs_ExecuteDML, glbPlataforma)

        'Nome do beneficiário
        'Mês de referência 

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        ' There are two headings above this insert, the beneficiary name and the reference month,
        ' but only one row is added, code 285. Code 286 follows in the next block.
        glbSql2 = " VALUES(7,285)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, _
   glbDataBaseODBC, _
    TipoRecordset.Rs_ExecuteDML, glbPlataforma)

        'Mês de pagamento 

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,286)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, _
   glbDataBaseODBC, _
    TipoRecordset.Rs_ExecuteDML, glbPlataforma)

        'Nome da empresa patrocinadora

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,287)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, _
   glbDataBaseODBC, _
    TipoRecordset.Rs_ExecuteDML, glbPlataforma)
        'CNPJ

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,288)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, _
      glbDataBaseODBC, _
       TipoRecordset.Rs_ExecuteDML, glbPlataforma)

        'Rendimentos c/Plano Coletivo/ Empresarial

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        glbSql2 = " VALUES(7,289)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, _
     glbDataBaseODBC, _
      TipoRecordset.Rs_ExecuteDML, glbPlataforma)

        'IRRF S/Plano Coletivo/ Empresarial
        'Rendimentos Previdencia Oficial 

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        ' The headings cover two items, the IRRF on the collective plan and the official pension
        ' income. Only one insert follows them, code 290, which ends the consecutive run from 284
        ' to 290.
        glbSql2 = " VALUES(7,290)"

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, _
glbDataBaseODBC, _
TipoRecordset.Rs_ExecuteDML, glbPlataforma)

        'Codigo 13 a remuneração 

        glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
        ' The last field registered jumps from 290 to 304.
        glbSql2 = " VALUES(7,304)"

        ' After this call the sub ends without any commit, so how each insert is made durable
        ' depends on supCreateRecordset and the connection it uses.
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, _
glbDataBaseODBC, _
TipoRecordset.Rs_ExecuteDML, glbPlataforma)
    End Sub


End Module
