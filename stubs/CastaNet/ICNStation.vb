' Stand-in for the station contract of the host program that loads station plug-ins; that host is not to be had.
Namespace CastaNet

    Public Interface ICNStation
        Property HeaderTexts() As String()
        Property DispName() As String
        Property DispInfo() As String
        Property StreamUrl() As String
        Property PlayListUrlPart() As String
        Property CodePage() As Integer
        Property TimeDiff() As Integer
        Function PlayListUrl(ByVal dTimeJpn As Date) As String
        Function PlayList(ByVal playListText As String, ByVal callCount As Integer, ByRef nextUrl As String) As List(Of String())
        Sub OptionInfo(ByVal info As String)
    End Interface

End Namespace
