''' <summary>
''' Limits how many times and over how many days the application may run, keeping a first-run date,
''' a last-run date and a run count as string values under one registry key. The single function
''' creates these values on the first call. On later calls it allows the run, then advances the last
''' date and the count, but only while every limit still holds.
''' </summary>
Public Class RegClass

    ''' <summary>
    ''' userRoot must name a registry root such as HKEY_CURRENT_USER, because Registry.GetValue
    ''' parses the joined path from that prefix.
    ''' </summary>
    Public Function CheckApplUseCount(userRoot As String, subkey As String,
                                  maxCount As Integer, maxDays As Integer) As Boolean

        Dim regApppath = userRoot & "\" & subkey

        Dim dateStart As String = String.Empty
        Dim dateEnd As String = String.Empty
        Dim startCount As Integer = 0
        Dim returnBoolean As Boolean

        ' The defaults act as not-found markers for missing values, and a missing key yields
        ' Nothing, which the test below also treats as a first run.
        dateStart = Microsoft.Win32.Registry.GetValue(regApppath, "DateStart", "Start Date not found.")
        dateEnd = Microsoft.Win32.Registry.GetValue(regApppath, "DateEnd", "End Date not found.")
        startCount = Microsoft.Win32.Registry.GetValue(regApppath, "StartCount", 0)

        Console.WriteLine(CStr(startCount) & " / " & dateStart & " / " & dateEnd)

        If dateStart = "Start Date not found." Or IsNothing(dateStart) Then
            ' On the first run both dates are set to now and the count to 1.
            Microsoft.Win32.Registry.SetValue(regApppath, "DateStart", Now.ToString(), Microsoft.Win32.RegistryValueKind.String)
            Microsoft.Win32.Registry.SetValue(regApppath, "DateEnd", Now.ToString(), Microsoft.Win32.RegistryValueKind.String)
            Microsoft.Win32.Registry.SetValue(regApppath, "StartCount", "1", Microsoft.Win32.RegistryValueKind.String)

            dateStart = Microsoft.Win32.Registry.GetValue(regApppath, "DateStart", "Start Date not found.")
            dateEnd = Microsoft.Win32.Registry.GetValue(regApppath, "DateEnd", "End Date not found.")
            startCount = Microsoft.Win32.Registry.GetValue(regApppath, "StartCount", "Start Count not found.")

            returnBoolean = True
            Console.WriteLine("OK")

        Else

            dateStart = Microsoft.Win32.Registry.GetValue(regApppath, "DateStart", "Start Date not found.")
            dateEnd = Microsoft.Win32.Registry.GetValue(regApppath, "DateEnd", "Start Date not found.")
            startCount = Microsoft.Win32.Registry.GetValue(regApppath, "StartCount", "Start Date not found.")

            ' Measures the day span from the first run to the previous run, not to now.
            Dim diffDateInDays = DateDiff(DateInterval.Day, CDate(dateStart), CDate(dateEnd))

            ' Using a stored count that equals maxCount still passes and writes maxCount plus one.
            ' For example, with maxCount 5 a stored count of 5 becomes 6, and the next call fails.
            ' A clock set back before the last run also fails.
            If CDate(dateEnd) >= CDate(dateStart) And Now() >= CDate(dateEnd) And startCount <= maxCount And diffDateInDays <= maxDays Then

                startCount += 1
                Microsoft.Win32.Registry.SetValue(regApppath, "DateEnd", Now.ToString(), Microsoft.Win32.RegistryValueKind.String)
                Microsoft.Win32.Registry.SetValue(regApppath, "StartCount", startCount.ToString(), Microsoft.Win32.RegistryValueKind.String)
                returnBoolean = True
                Console.WriteLine("OK")
            Else
                ' A refusal writes nothing to the registry.
                returnBoolean = False
                Console.WriteLine("NOK")
            End If

        End If

        Return returnBoolean

    End Function

End Class
