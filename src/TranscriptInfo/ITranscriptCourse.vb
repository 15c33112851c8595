' Extends the platform transcript-course contract with one Boolean-returning update selected by a
' text type code.
#Region "Namespaces"

Imports TIMSS.API.Core
Imports TIMSS.API.EducationalEvent
#End Region

Namespace TranscriptInfo

#Region "Interfaces"

    Public Interface ITranscriptCourse
        Inherits TIMSS.API.TranscriptInfo.ITranscriptCourse

#Region "Methods"

        Function UpdateLinkedProductWebText(textTypeCode As String) As Boolean


#End Region

    End Interface

#End Region

End Namespace
