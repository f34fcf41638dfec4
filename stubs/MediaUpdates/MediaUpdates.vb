' Stand-in for the vendor's update, banner and licence server at www.media-updates.example.
' The program reaches it through the proxy setting http_proxy=http://127.0.0.1:PORT.
' Start: MediaUpdates.exe PORT [DATAFILE] [--locked]
Module MediaUpdates
    ' The key that frmTV.MyCript decodes the channel addresses with.
    Private Const Key As String = "74995456532423365688619564839264929369239692364926346230002372242342323238743666364346873499239923936992359593349344934934934987436836426341266262632493247394592364346565"

    Function Encode(ByVal address As String) As String
        Dim t As New System.Text.StringBuilder
        For i As Integer = 0 To address.Length - 1
            t.Append(ChrW(AscW(address(i)) Xor AscW(Key(i))))
        Next
        Return t.ToString()
    End Function

    ' The data file holds the sections Countries (id;name), Tv and Radio (id;countryId;name;address), a line each.
    Function ChannelList(ByVal dataFile As String) As String
        Dim values As New List(Of String)
        For Each line As String In IO.File.ReadAllLines(dataFile)
            Dim parts() As String = line.Trim().Split(";"c)
            If parts.Length = 4 Then parts(3) = Encode(parts(3))
            If line.Trim() <> "" Then values.Add(String.Join(";", parts))
        Next
        values.Add("End")
        Return String.Join("<br>", values.ToArray())
    End Function

    Sub Main(ByVal args() As String)
        Dim folder As String = AppDomain.CurrentDomain.BaseDirectory
        Dim dataFile As String = IO.Path.Combine(folder, "channels.txt")
        Dim locked As Boolean = args.Contains("--locked")
        For Each a As String In args.Skip(1)
            If a <> "--locked" Then dataFile = a
        Next

        Dim listener As New Net.HttpListener
        listener.Prefixes.Add("http://*:" & args(0) & "/")
        listener.Start()
        Console.WriteLine("MediaUpdates listening on port " & args(0))
        Do
            Dim context As Net.HttpListenerContext = listener.GetContext()
            Dim path As String = context.Request.Url.AbsolutePath
            Dim body() As Byte = Nothing
            Select Case path
                Case "/update/gregtvupdate_encoded.aspx"
                    body = Text.Encoding.UTF8.GetBytes(If(locked, "seriallocked", ChannelList(dataFile)))
                Case "/update/register.aspx"
                    body = Text.Encoding.UTF8.GetBytes("refused")
                Case "/downloads/banner.jpg", "/downloads/bannerlink.txt"
                    body = IO.File.ReadAllBytes(IO.Path.Combine(folder, IO.Path.GetFileName(path)))
                Case Else
                    context.Response.StatusCode = 404
            End Select
            If body IsNot Nothing Then context.Response.OutputStream.Write(body, 0, body.Length)
            context.Response.Close()
        Loop
    End Sub
End Module
