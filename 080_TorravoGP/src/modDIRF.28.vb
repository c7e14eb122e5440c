' Exposes one entry point that calls six numbered insert routines one after another, in ascending
' order.
Partial Module modDIRF

    Public Sub subInsertCampoBaseDados()

        subInsertCampoBaseDados1()
        subInsertCampoBaseDados2()
        subInsertCampoBaseDados3()
        subInsertCampoBaseDados4()
        subInsertCampoBaseDados5()
        subInsertCampoBaseDados6()

    End Sub

End Module
