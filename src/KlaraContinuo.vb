' Describes one radio station for the CastaNet station interface and turns its playlist web page
' into tune rows. The properties hold the display text, stream address, playlist address template,
' code page and hour offset. PlayListUrl fills the template's date token using the offset.
' PlayList reads a page's text and returns one six-slot string array per parsed list item.
Imports Bradanex.Util.ComUtil

Public Class KlaraContinuo : Implements CastaNet.ICNStation

    'プロパティ
    Public Property HeaderTexts() As String() Implements CastaNet.ICNStation.HeaderTexts
        Set(ByVal value As String())
            eHeaderTexts = value
        End Set
        Get
            Return eHeaderTexts
        End Get
    End Property
    Private eHeaderTexts() As String

    Public Property DispName() As String Implements CastaNet.ICNStation.DispName
        Set(ByVal value As String)
            eDispName = value
        End Set
        Get
            Return eDispName
        End Get
    End Property
    Private eDispName As String = "Klara Continuo"

    Public Property DispInfo() As String Implements CastaNet.ICNStation.DispInfo
        Set(ByVal value As String)
            eDispInfo = value
        End Set
        Get
            Return eDispInfo
        End Get
    End Property
    Private eDispInfo As String = "[Klara Continuo] http://radio.klara.be/radio/continuo.php" & vbCrLf & _
                                  "ベルギーVRTのクラシック専門デジタル音楽チャンネルです。"

    Public Property StreamUrl() As String Implements CastaNet.ICNStation.StreamUrl
        Set(ByVal value As String)
            eStreamUrl = value
        End Set
        Get
            Return eStreamUrl
        End Get
    End Property
    Private eStreamUrl As String = "http://mp3.streampower.be/klaracontinuo-high"

    Public Property PlayListUrlPart() As String Implements CastaNet.ICNStation.PlayListUrlPart
        Set(ByVal value As String)
            ePlayListUrlPart = value
        End Set
        Get
            Return ePlayListUrlPart
        End Get
    End Property
    Private ePlayListUrlPart As String = "http://radio.klara.be/radio/continuo.php?date=@yyMMdd@"

    Public Property CodePage() As Integer Implements CastaNet.ICNStation.CodePage
        Get
            Return eCodePage
        End Get
        Set(ByVal value As Integer)
            eCodePage = value
        End Set
    End Property
    ''' <summary>
    ''' 1252 is the Windows Western European code page number.
    ''' </summary>
    Private eCodePage As Integer = 1252

    Public Property TimeDiff() As Integer Implements CastaNet.ICNStation.TimeDiff
        Get
            Return eTimeDiff
        End Get
        Set(ByVal value As Integer)
            eTimeDiff = value
        End Set
    End Property
    ''' <summary>
    ''' PlayListUrl adds these hours to the time it is given, so 03:00 becomes 20:00 of the previous
    ''' day.
    ''' </summary>
    Private eTimeDiff As Integer = -7

    'メソッド
    Public Function PlayListUrl(ByVal dTimeJpn As Date) As String Implements CastaNet.ICNStation.PlayListUrl
        ' The date comes from the shifted time, not the given one. For example, 05:00 shifts to
        ' 22:00 the day before, so that earlier day's yyMMdd goes into the address.
        Dim sDateBel As String = dTimeJpn.AddHours(eTimeDiff).ToString("yyMMdd")
        Return ePlayListUrlPart.Replace("@yyMMdd@", sDateBel)
    End Function

    ''' <summary>
    ''' The result holds rows of start time, composer, tune name, player, CD number and an
    ''' always-empty sixth slot; callCount and nextUrl are not used.
    ''' </summary>
    Public Function PlayList(ByVal playListText As String, ByVal callCount As Integer, ByRef nextUrl As String) As System.Collections.Generic.List(Of String()) Implements CastaNet.ICNStation.PlayList

        Dim tuneInfos As New List(Of String())

        '曲リスト取得
        Dim tuneList As String = GetSubstring(playListText, "<ul class=""speellijst"">", "</ul>", 0)
        ' If the page has no speellijst block, the caller gets an empty list rather than Nothing.
        If tuneList Is Nothing Then Return tuneInfos
        WriteLog("[tuneList]" & tuneList, Bradanex.Util.ComUtil.LogLevel.Detail)

        Dim sTime As String, composer As String, tuneNameFull As String
        Dim tuneName As String, player As String, cdNo As String, tuneInfo() As String

        Dim tn As String
        Dim sTimeComp() As String
        ' This separator only matches a line feed directly after " - ", so CRLF line breaks would
        ' not split here.
        Dim sepaStr() As String = {" - " & vbLf}
        Dim tnCp() As String
        Dim idx As Integer = 0
        Do
            '曲情報取得
            Dim tuneInfoH As String = GetSubstring(tuneList, "<li>", "</li>", idx, idx)
            If tuneInfoH Is Nothing Then Exit Do
            WriteLog("[tuneInfo ]" & tuneInfoH, Bradanex.Util.ComUtil.LogLevel.Detail)

            '曲開始時刻、作曲者
            tn = GetSubstring(tuneInfoH, "bold"">", ":</span>", 0)
            sTime = String.Empty : composer = String.Empty
            ' If tn is Nothing or has no second part, the catch skips the whole item. For example,
            ' "10.05 - " plus a line feed plus "Bach" gives the time "10:05" and the composer
            ' "Bach".
            Try
                sTimeComp = tn.Split(sepaStr, StringSplitOptions.None)
                sTime = sTimeComp(0).Trim.Replace("."c, ":"c)
                composer = sTimeComp(1).Trim
            Catch
                Continue Do
            End Try
            tuneInfo = New String(5) {}
            tuneInfo.SetValue(sTime, 0) : WriteLog("[startTime]" & sTime, Bradanex.Util.ComUtil.LogLevel.Detail)
            tuneInfo.SetValue(composer, 1) : WriteLog("[composer ]" & composer, Bradanex.Util.ComUtil.LogLevel.Detail)

            '曲名、奏者、CD-No
            tuneNameFull = GetSubstring(tuneInfoH, "<span>", "</span>", 0)
            tuneName = String.Empty : player = String.Empty : cdNo = String.Empty
            ' Parts are read in order, so a short split keeps the earlier fields. With only a name
            ' and a player, cdNo stays empty when tnCp(2) throws.
            Try
                tnCp = tuneNameFull.Split(sepaStr, StringSplitOptions.None)
                tuneName = tnCp(0).Trim
                player = tnCp(1).Trim
                cdNo = tnCp(2).Trim
            Catch
            End Try
            tuneInfo.SetValue(tuneName, 2) : WriteLog("[tuneName ]" & tuneName, Bradanex.Util.ComUtil.LogLevel.Detail)
            tuneInfo.SetValue(player, 3) : WriteLog("[player   ]" & player, Bradanex.Util.ComUtil.LogLevel.Detail)
            tuneInfo.SetValue(cdNo, 4) : WriteLog("[cdNo     ]" & cdNo, Bradanex.Util.ComUtil.LogLevel.Detail)

            tuneInfo.SetValue(String.Empty, 5)
            ' Rows whose start time trims to empty are dropped, even though they passed the split
            ' above.
            If tuneInfo(0).Length > 0 Then
                tuneInfos.Add(tuneInfo)
            End If
        Loop

        Return tuneInfos
    End Function

    ''' <summary>
    ''' The option text is ignored; this station keeps no options.
    ''' </summary>
    Public Sub OptionInfo(ByVal info As String) Implements CastaNet.ICNStation.OptionInfo
    End Sub

End Class
