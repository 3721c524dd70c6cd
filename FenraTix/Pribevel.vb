Namespace Pribevel

    ''' <summary>
    ''' Numeric slots shared with the helper programs: Singles in a file-backed memory map in the
    ''' temp folder, slot n at byte n * 4. The helper stand-in (stubs/PribevelHelper) compiles this
    ''' same file, so both sides share the format.
    ''' </summary>
    Friend Class Slots
        Friend Const SlotCount As Integer = 1024
        Private Shared m_View As IO.MemoryMappedFiles.MemoryMappedViewAccessor

        Private Shared Function View() As IO.MemoryMappedFiles.MemoryMappedViewAccessor
            If m_View Is Nothing Then
                ' A named map is not shared between processes under Mono; a map on a file is.
                Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), "Pribevel_Slots.bin")
                m_View = IO.MemoryMappedFiles.MemoryMappedFile.CreateFromFile(file, IO.FileMode.OpenOrCreate, Nothing, SlotCount * 4).CreateViewAccessor()
            End If
            Return m_View
        End Function

        ''' <summary>
        ''' The slot's value; a slot outside the map or holding NaN reads as 0.
        ''' </summary>
        Friend Shared Function ReadSlot_NoNan(ByVal slot As Integer) As Single
            If slot < 0 Or slot >= SlotCount Then Return 0
            Dim v As Single = View.ReadSingle(slot * 4)
            If Single.IsNaN(v) Then Return 0
            Return v
        End Function

        ''' <summary>
        ''' Writes the slot; a slot outside the map is ignored.
        ''' </summary>
        Friend Shared Sub WriteSlot(ByVal slot As Integer, ByVal value As Single)
            If slot < 0 Or slot >= SlotCount Then Return
            View.Write(slot * 4, value)
        End Sub
    End Class

End Namespace

''' <summary>
''' The string slots shared with the helper programs. Nothing reads or writes one here.
''' </summary>
Friend Class PribevelStrings
End Class

''' <summary>
''' Starts and ends the helper programs: input from ArduHAL, PribevelHAL or Automation (the
''' simulator), output to PribevelTheremin. Load_INI sets each path and command line; a helper with
''' no path is not started.
''' </summary>
Friend Module OpenCloseApps

    Friend ArduHAL_Path As String = "", ArduHAL_Args As String = ""
    Friend PribevelHAL_Path As String = "", PribevelHAL_Args As String = ""
    Friend Automation_Path As String = "", Automation_Args As String = ""
    Friend PribevelTheremin_Path As String = "", PribevelTheremin_Args As String = ""

    ' The process each Start began, Nothing when it is not running
    Friend ArduHAL_Process, PribevelHAL_Process, Automation_Process, PribevelTheremin_Process As Process

    Friend Sub StartArduHAL()
        StartApp(ArduHAL_Process, ArduHAL_Path, ArduHAL_Args)
    End Sub
    Friend Sub StopArduHAL()
        StopApp(ArduHAL_Process)
    End Sub
    Friend Sub StartPribevelHAL()
        StartApp(PribevelHAL_Process, PribevelHAL_Path, PribevelHAL_Args)
    End Sub
    Friend Sub StopPribevelHAL()
        StopApp(PribevelHAL_Process)
    End Sub
    Friend Sub StartAutomation()
        StartApp(Automation_Process, Automation_Path, Automation_Args)
    End Sub
    Friend Sub StopAutomation()
        StopApp(Automation_Process)
    End Sub
    Friend Sub StartPribevelTheremin()
        StartApp(PribevelTheremin_Process, PribevelTheremin_Path, PribevelTheremin_Args)
    End Sub
    Friend Sub StopPribevelTheremin()
        StopApp(PribevelTheremin_Process)
    End Sub

    ''' <summary>
    ''' Starts the program unless the one started before still runs; a program that cannot be
    ''' started is reported on the error output.
    ''' </summary>
    Private Sub StartApp(ByRef p As Process, ByVal path As String, ByVal args As String)
        If p IsNot Nothing AndAlso Not p.HasExited Then Return
        If path = "" Then Return
        Try
            p = Process.Start(New ProcessStartInfo(path, args) With {.UseShellExecute = False})
        Catch ex As ComponentModel.Win32Exception
            Console.Error.WriteLine(path & ": " & ex.Message)
        End Try
    End Sub

    Private Sub StopApp(ByRef p As Process)
        If p Is Nothing Then Return
        If Not p.HasExited Then
            p.Kill()
            p.WaitForExit(2000)
        End If
        p.Dispose()
        p = Nothing
    End Sub

End Module
