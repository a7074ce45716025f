Module ManyXML2Loc

    ''' <summary>
    ''' Entry point; each argument is one file path, passed on unchanged.
    ''' </summary>
    Public Sub Main(ByVal cmdArgs() As String)
        '**************************************************************************
        'MAIN SUB
        'Loop through many files to convert 
        '**************************************************************************
        Call clsRunXmlToLoc.runTranslation(cmdArgs)

    End Sub

End Module
