' Stand-in for the maker's book and table-of-contents layout libraries (FENDEVEXBookLayouts,
' MLCTOCLayouts, not to be had here): they answer from the book state the host holds in
' BookState, which has no active book by default.
Imports System.Collections.Generic

Namespace FENDEVEXBookLayouts
    ''' <summary>The book the host has open: the active page type and key, and the sections with
    ''' their starting page number and page template keys ("name$offset").</summary>
    Public Class BookState
        Public Shared ActiveType As String = ""
        Public Shared ActiveKey As String = ""
        Public Shared ReadOnly SectionStart As New Dictionary(Of String, Integer)
        Public Shared ReadOnly SectionTemplates As New Dictionary(Of String, List(Of String))
    End Class

    Public Class FENDEVEXBookLayoutManager
        ''' <summary>The key of the section one of whose pages uses the template.</summary>
        Public Function ParentSectionKey(ByVal sTemplateName As String) As String
            For Each kv In BookState.SectionTemplates
                If kv.Value.Exists(Function(k) k.Split("$"c)(0) = sTemplateName) Then Return kv.Key
            Next
            Return ""
        End Function

        Public Function SectionStartingPageNumber(ByVal sSectionKey As String) As Integer
            Dim n As Integer
            BookState.SectionStart.TryGetValue(sSectionKey, n)
            Return n
        End Function

        Public Function SectionPageTemplateKeys(ByVal sSectionKey As String) As Collection
            Dim c As New Collection
            Dim keys As List(Of String) = Nothing
            If BookState.SectionTemplates.TryGetValue(sSectionKey, keys) Then
                For Each k In keys
                    c.Add(k)
                Next
            End If
            Return c
        End Function
    End Class
End Namespace

Namespace MLCTOCLayouts
    Public Class MLCTOCLayoutsManager
        Public ReadOnly Property ActiveType As String
            Get
                Return FENDEVEXBookLayouts.BookState.ActiveType
            End Get
        End Property
        Public ReadOnly Property ActiveKey As String
            Get
                Return FENDEVEXBookLayouts.BookState.ActiveKey
            End Get
        End Property
    End Class
End Namespace
