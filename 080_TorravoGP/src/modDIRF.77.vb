' Provides one entry point per year, each of which calls a fixed series of numbered routines for
' that same year in ascending suffix order. A single call for a year therefore runs that year's
' whole sequence.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports GP.modGlobais
Imports SU.modStringINIParser
Imports SU.modINIParserGlobal

Partial Module modDIRF

	''' <summary>
	''' Runs parts 3 through 7 in order, and the 2008 entry point follows the same pattern.
	''' </summary>
	Public Sub subInsertFormatacaoArquivo2007()
		subInsertFormatacaoArquivo2007_3()
		subInsertFormatacaoArquivo2007_4()
		subInsertFormatacaoArquivo2007_5()
		subInsertFormatacaoArquivo2007_6()
		subInsertFormatacaoArquivo2007_7()
	End Sub
	
	Public Sub subInsertFormatacaoArquivo2008()
		subInsertFormatacaoArquivo2008_3()
		subInsertFormatacaoArquivo2008_4()
		subInsertFormatacaoArquivo2008_5()
		subInsertFormatacaoArquivo2008_6()
		subInsertFormatacaoArquivo2008_7()
	End Sub

	''' <summary>
	''' The 2004 to 2006 entry points run only parts 3 through 5, in that order.
	''' </summary>
	Public Sub subInsertFormatacaoArquivo2006()
		
		subInsertFormatacaoArquivo2006_3()
		
		subInsertFormatacaoArquivo2006_4()
		
		subInsertFormatacaoArquivo2006_5()
		
	End Sub
	
	Public Sub subInsertFormatacaoArquivo2005()
		
		subInsertFormatacaoArquivo2005_3()
		
		subInsertFormatacaoArquivo2005_4()
		
		subInsertFormatacaoArquivo2005_5()
		
	End Sub
	
	Public Sub subInsertFormatacaoArquivo2004()
		
		subInsertFormatacaoArquivo2004_3()
		
		subInsertFormatacaoArquivo2004_4()
		
		subInsertFormatacaoArquivo2004_5()
		
	End Sub
	
End Module
