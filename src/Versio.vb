''' <summary>
''' Holds public version strings; calling versio_historia fills in gVersioPvm.
''' </summary>
Module Versio

    Public gVersioPvm As String
    Public gSailoSEBtosno As String
    Public gSailoSEBpvm As String

    Public Sub versio_historia()
        gVersioPvm = "11.9.2026"
    End Sub
End Module
