' Stand-in for the host program that loads station plug-ins, which is not to be had: it loads a built plug-in
' by its path, shows each station, reads its playlist page for a Japan time and prints one line per tune.
Namespace CastaNet

    Module Host

        Function Main(ByVal args() As String) As Integer
            If args.Length < 2 Then
                Console.Error.WriteLine("usage: CastaNet <station plug-in dll> <Japan date-time> [playlist address pattern]")
                Return 2
            End If
            Encoding.RegisterProvider(CodePagesEncodingProvider.Instance)
            Try
                Dim timeJpn As Date = Date.Parse(args(1), CultureInfo.InvariantCulture)
                For Each stationType As Type In Assembly.LoadFrom(args(0)).GetExportedTypes()
                    If stationType.IsAbstract OrElse Not GetType(ICNStation).IsAssignableFrom(stationType) Then Continue For
                    Dim station As ICNStation = CType(Activator.CreateInstance(stationType), ICNStation)
                    Console.WriteLine(station.DispName)
                    Console.WriteLine(station.DispInfo)
                    Console.WriteLine(station.StreamUrl)
                    If args.Length > 2 Then station.PlayListUrlPart = args(2)
                    Dim url As String = station.PlayListUrl(timeJpn)
                    Console.WriteLine(url)
                    Dim callCount As Integer = 1
                    Using client As New WebClient()
                        Do Until String.IsNullOrEmpty(url)
                            Dim text As String = Encoding.GetEncoding(station.CodePage).GetString(client.DownloadData(url))
                            Dim nextUrl As String = Nothing
                            For Each row As String() In station.PlayList(text, callCount, nextUrl)
                                Console.WriteLine(String.Join(vbTab, row))
                            Next
                            url = nextUrl
                            callCount += 1
                        Loop
                    End Using
                Next
                Return 0
            Catch ex As Exception
                Console.Error.WriteLine(ex.GetBaseException().Message)
                Return 1
            End Try
        End Function

    End Module

End Namespace
