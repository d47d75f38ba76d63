' Holds shared module state: a Boolean flag, an INI file path under the common application data
' folder, and a structure of path strings.
Option Strict On
Option Explicit On

Module basPublisher

    Public CmdLine As Boolean
    Public BrideliaINIFile As String = System.Windows.Forms.Application.CommonAppDataPath & "\bridelia.ini"

    Structure CLParamators

        Dim PLDefinitionXML As String
        Dim PLFolder As String
        Dim BookFolder As String
        Dim IllustFolder() As String
    End Structure

    ''' <summary>
    ''' Assigning Nothing gives the structure's default value, so each string and the IllustFolder
    ''' array start as Nothing until set.
    ''' </summary>
    Public CLPara As CLParamators = Nothing
End Module
