' Stand-in for the CAD system's application and document types, which are not to be had here: it
' keeps the open document and each document's configuration names in memory.

Namespace SolidWorks.Interop.sldworks
    ''' <summary>
    ''' The running CAD application.
    ''' </summary>
    Public Class SldWorks
        ''' <summary>
        ''' The open document, or Nothing.
        ''' </summary>
        Public Property ActiveDoc() As ModelDoc2
    End Class

    ''' <summary>
    ''' A part, assembly or drawing; a new one holds the configuration Default.
    ''' </summary>
    Public Class ModelDoc2
        Private ReadOnly docType As swDocumentTypes_e

        Public ReadOnly ConfigurationNames As New List(Of String) From {"Default"}

        Public Sub New(ByVal docType As swDocumentTypes_e)
            Me.docType = docType
        End Sub

        Public Shadows Function [GetType]() As Integer
            Return docType
        End Function

        ''' <summary>
        ''' Adds a configuration of that name and returns the name; a name already there is refused
        ''' with Nothing. The other arguments are not kept.
        ''' </summary>
        Public Function AddConfiguration2(ByVal name As String, ByVal comment As String, ByVal alternateName As String, ByVal suppressByDefault As Boolean, ByVal hideInBom As Boolean, ByVal minFeatureManager As Boolean, ByVal inheritProperties As Boolean, ByVal options As Integer) As String
            If ConfigurationNames.Contains(name) Then
                Return Nothing
            End If
            ConfigurationNames.Add(name)
            Return name
        End Function
    End Class
End Namespace

Namespace SolidWorks.Interop.swconst
    Public Enum swDocumentTypes_e
        swDocNONE = 0
        swDocPART = 1
        swDocASSEMBLY = 2
        swDocDRAWING = 3
    End Enum
End Namespace
