Namespace Global.Microsoft.VisualBasic
    ''' <summary>
    ''' The space character beside the runtime's vbCr and vbLf constants; dlgStatistics tells words
    ''' and control characters apart by it.
    ''' </summary>
    Friend Module SpaceConstants
        Public Const vbSpace As Char = " "c
    End Module
End Namespace
