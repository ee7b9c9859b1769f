' Stand-in for the support site's update information server, which can't be had here. It serves
' the files of one folder on this machine at http://localhost:8765/, where the program's
' UpdateInfoFileUrls resources point, so UpdateManager fetches that folder's update-info.xml.
' Start: mono UpdateServer.exe <folder> (the folder "site" beside this file holds an example);
' Enter stops it.
Imports System.IO
Imports System.Net

Public Module Server

    Public Const Prefix As String = "http://localhost:8765/"

    Sub Main(args As String())
        Using Serve(args(0))
            Console.WriteLine("Serving {0} at {1}; Enter stops.", Path.GetFullPath(args(0)), Prefix)
            Console.ReadLine()
        End Using
    End Sub

    ''' <summary>
    ''' Answers each request with the folder's file of the same name, or 404; disposing stops it.
    ''' </summary>
    Public Function Serve(folder As String) As IDisposable
        Dim listener As New HttpListener()
        listener.Prefixes.Add(Prefix)
        listener.Start()
        Listen(listener, folder)
        Return listener
    End Function

    Private Sub Listen(listener As HttpListener, folder As String)
        listener.BeginGetContext(Sub(result)
                                     If Not listener.IsListening Then Return
                                     Dim context = listener.EndGetContext(result)
                                     Listen(listener, folder)
                                     Answer(context, folder)
                                 End Sub, Nothing)
    End Sub

    Private Sub Answer(context As HttpListenerContext, folder As String)
        Dim file As New FileInfo(Path.Combine(folder, Path.GetFileName(context.Request.Url.LocalPath)))
        If file.Exists Then
            Dim bytes = IO.File.ReadAllBytes(file.FullName)
            context.Response.ContentLength64 = bytes.Length
            context.Response.OutputStream.Write(bytes, 0, bytes.Length)
        Else
            context.Response.StatusCode = 404
        End If
        context.Response.Close()
    End Sub

End Module
