' Stand-in for the Aviation Weather Center's METAR data API, which can't be reached here.
' Serves GET ...?format=xml&bbox=minLat,minLon,maxLat,maxLon on the address given as the first
' argument (e.g. http://127.0.0.1:8099/), answering from stations.txt (id,lat,lon,METAR a line)
' with the reports of the stations inside the box, nearest to its centre first.
Imports System.Globalization
Imports System.IO
Imports System.Net

Public Module Program

    Sub Main(args As String())
        Start(args(0))
        Console.WriteLine("METAR stand-in listening on " & args(0))
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    Public Sub Start(prefix As String)
        Dim stations = File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "stations.txt")).Select(Function(l) l.Split({","c}, 4)).ToList()
        Dim listener As New HttpListener()
        listener.Prefixes.Add(prefix)
        listener.Start()
        Dim serve As New Threading.Thread(
            Sub()
                While listener.IsListening
                    Dim context = listener.GetContext()
                    Dim box = context.Request.QueryString("bbox").Split(","c).Select(Function(v) Double.Parse(v, CultureInfo.InvariantCulture)).ToArray()
                    Dim lat = (box(0) + box(2)) / 2, lon = (box(1) + box(3)) / 2
                    Dim inside = From s In stations
                                 Let sLat = Double.Parse(s(1), CultureInfo.InvariantCulture), sLon = Double.Parse(s(2), CultureInfo.InvariantCulture)
                                 Where sLat >= box(0) AndAlso sLat <= box(2) AndAlso sLon >= box(1) AndAlso sLon <= box(3)
                                 Order By (sLat - lat) ^ 2 + (sLon - lon) ^ 2
                                 Select New XElement("METAR", New XElement("raw_text", s(3)), New XElement("station_id", s(0)))
                    Dim body = Text.Encoding.UTF8.GetBytes(New XElement("response", New XElement("data", inside)).ToString())
                    context.Response.ContentType = "text/xml"
                    context.Response.OutputStream.Write(body, 0, body.Length)
                    context.Response.Close()
                End While
            End Sub)
        serve.IsBackground = True
        serve.Start()
    End Sub

End Module
