' Passes a deskbar search to the GDX program through a file instead of showing results itself. Run
' writes the query text to a file in the Google Plugins folder under Program Files. It then brings
' the GDX window forward, or starts its executable when no process by that name is running. A
' failure to write the query is logged to a sibling error file and reported as a result string
' rather than thrown. GetOutputType and Title answer the host's ICustomSearch calls.
Imports Google.Desktop
Imports System.IO

Public Class GDX : Implements ICustomSearch

    Public Function Run(ByVal q As String, ByVal browser_type As OutputType) As String Implements Google.Desktop.ICustomSearch.Run

        Dim query_path As String


        Try
            'Write query to file
            query_path = System.Environment.GetFolderPath( _
            Environment.SpecialFolder.ProgramFiles) & _
            Path.DirectorySeparatorChar & "Google" & Path.DirectorySeparatorChar & "Plugins" & Path.DirectorySeparatorChar & _
            "gdxdeskbar_query"

            ' CreateText overwrites any earlier query file, so only the latest search is left for
            ' GDX to read.
            Dim fs As StreamWriter = File.CreateText(query_path)

            fs.Write(q)
            fs.Close()

        Catch ex As Exception

            Dim error_path As String
            error_path = System.Environment.GetFolderPath( _
            Environment.SpecialFolder.ProgramFiles) & _
            Path.DirectorySeparatorChar & "Google" & Path.DirectorySeparatorChar & "Plugins" & Path.DirectorySeparatorChar & _
            "gdxdeskbar_error"

            ' The error log is also overwritten each time, so it keeps only the last failure; if
            ' this write fails too, the exception escapes Run.
            Dim fs As StreamWriter = File.CreateText(error_path)
            fs.WriteLine(DateTime.Now.ToString() & " " & ex.ToString)
            fs.Close()

            Return "Error Sending Query"

        End Try

        'Attempt to focus the Google Desktop Extreme window
        Try

            'Try to find the GDX process
            Dim GDXProcess() As Process = Process.GetProcessesByName("Google Desktop Extreme")

            'If the array length is 0 then no process was found
            If GDXProcess.Length = 0 Then


                'GDX was not already running, try to launch it

                'Check for user configured path
                Dim path_note As String = System.Environment.GetFolderPath( _
                Environment.SpecialFolder.ProgramFiles) & _
                Path.DirectorySeparatorChar & "Google" & Path.DirectorySeparatorChar & "Plugins" & Path.DirectorySeparatorChar & _
                "gdxdeskbar_path.txt"

                Dim gdx_path As String
                Dim note As StreamReader

                ' Only the first line of the note file is taken as the executable path.
                If File.Exists(path_note) = True Then

                    note = File.OpenText(path_note)

                    gdx_path = note.ReadLine()

                    note.Close()

                Else

                    gdx_path = System.Environment.GetFolderPath( _
                    Environment.SpecialFolder.ProgramFiles) & _
                    Path.DirectorySeparatorChar & "JalveVio.com" & Path.DirectorySeparatorChar & _
                    "Google Desktop Extreme" & Path.DirectorySeparatorChar & "Google Desktop Extreme.exe"

                End If

                ' Run returns right after launching without activating any window; both the launch
                ' and focus paths echo the query back.
                Process.Start(gdx_path)

                Return q

            Else

                'GDX is already running, script it to come into focus
                AppActivate("Google Desktop Extreme")

            End If

        Catch ex As Exception

            ' Any failure in finding, launching or activating GDX returns this message in place of
            ' the query.
            Return "GDX Launch Error"

        End Try

        Return q

    End Function

    Public Function GetOutputType() As OutputType Implements ICustomSearch.GetOutputType

        ' BROWSER is returned unconditionally, and Run never reads its browser_type argument.
        GetOutputType = OutputType.BROWSER

    End Function

    Public Function Title() As String Implements ICustomSearch.Title
        Return "Google Desktop Extreme"

    End Function

End Class
