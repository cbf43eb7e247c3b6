' Thin wrappers that write exceptions to the System.Diagnostics trace listeners, optionally with a
' formatted message.
Imports System.Diagnostics

Module Log

#Region " Internal "

    Public Sub Exception(ByVal exception As Exception)
        Trace.WriteLine(exception)
    End Sub

    Public Sub Exception(ByVal exception As Exception, ByVal format As String, ByVal ParamArray args() As Object)
        ' The second argument of this Trace.WriteLine overload is the category, so the formatted
        ' text becomes the category.
        Trace.WriteLine(helper.Substitute("{0}", exception), helper.Substitute(format, args))
    End Sub

#End Region

End Module
