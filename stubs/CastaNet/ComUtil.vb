' Stand-in for the maker's helper library Bradanex.Util, which is not to be had: only what the station plug-in calls.
Namespace Bradanex.Util

    Public Module ComUtil

        Public Enum LogLevel
            Detail
        End Enum

        ' The text strictly between the first startText at or after startIndex and the next endText;
        ' Nothing where either is not found.
        Public Function GetSubstring(ByVal text As String, ByVal startText As String, ByVal endText As String, ByVal startIndex As Integer) As String
            Return GetSubstring(text, startText, endText, startIndex, 0)
        End Function

        ' As above, and sets nextIndex just past the end marker.
        Public Function GetSubstring(ByVal text As String, ByVal startText As String, ByVal endText As String, ByVal startIndex As Integer, ByRef nextIndex As Integer) As String
            Dim first As Integer = text.IndexOf(startText, startIndex, StringComparison.Ordinal)
            If first < 0 Then Return Nothing
            first += startText.Length
            Dim last As Integer = text.IndexOf(endText, first, StringComparison.Ordinal)
            If last < 0 Then Return Nothing
            nextIndex = last + endText.Length
            Return text.Substring(first, last - first)
        End Function

        Public Sub WriteLog(ByVal message As String, ByVal level As LogLevel)
            Console.Error.WriteLine("[" & level.ToString() & "] " & message)
        End Sub

    End Module

End Namespace
