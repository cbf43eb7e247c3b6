''' <summary>
''' String and dictionary utilities that return a fallback instead of throwing: null and empty
''' checks, index-based substrings, tolerant formatting, and lookups with a default. Before and
''' After both delegate to Between, which normalizes negative and out-of-range indexes, and Log
''' formats its messages through Substitute.
''' </summary>
Module helper

#Region " NotNull "

    Public Function NotNull(Of T As Class)(ByVal value As T) As Boolean
        Return (Equals(value, Nothing) = False)
    End Function

#End Region

#Region " IsEmpty "

    Public Function IsEmpty(ByVal value As String) As Boolean
        Return (String.IsNullOrEmpty(value))
    End Function

#End Region

#Region "Substring"

    '' Extract the substring before a specific index
    '' returns String.Empty if the index is 0

    Public Function Before(ByVal value As String, ByVal [end] As Integer) As String

        If ([end] = 0) Then
            Return String.Empty
        Else
            ' Between includes both ends, so end - 1 stops just before index end; for example,
            ' Before("hello", 2) calls Between(0, 1) and returns "he".
            Return helper.Between(value, 0, [end] - 1)
        End If

    End Function

    '' Extract the substring after a specific index

    Public Function After(ByVal value As String, ByVal start As Integer) As String
        ' The Integer.MaxValue end is clamped to the last index, so After("hello", 1) returns
        ' "llo".
        Return helper.Between(value, start + 1, Integer.MaxValue)
    End Function

    '' Extract the substring between two specific indexes
    '' handles negative or too large values

    Public Function Between(ByVal value As String, ByVal start As Integer, ByVal [end] As Integer) As String

        ' A null string counts as length 0, so it always yields String.Empty.
        Dim len As Integer = If(String.IsNullOrEmpty(value), 0, value.Length)

        ' A negative index counts from the end; on "hello", a start of -2 becomes 3.
        If (start < 0) Then
            start = start + len
        End If

        If ([end] < 0) Then
            [end] = [end] + len
        End If

        ' For an empty or out-of-range span, return empty rather than letting Substring throw; for
        ' example, Between("hello", 7, 9) has start 7 > 4.
        If (len = 0) OrElse (start > len - 1) OrElse ([end] < start) OrElse ([end] < 0) Then
            Return String.Empty
        End If

        If (start < 0) Then
            start = 0
        End If

        ' Between("hello", 2, 100) clamps end to 4 and returns "llo".
        If ([end] >= len) Then
            [end] = len - 1
        End If

        Return value.Substring(start, [end] - start + 1)

    End Function

#End Region

#Region " Substitute "

    Public Function Substitute(ByVal format As String, ByVal ParamArray args() As Object) As String

        Dim value As String = String.Empty

        If String.IsNullOrEmpty(format) Then
            Return value
        End If

        ' With no arguments, the format is returned unchanged, so braces in it are never parsed.
        If (args.Length > 0) Then
            Try
                value = String.Format(format, args)

            Catch ex As FormatException
                ' A malformed format falls back to the raw text, while any other failure yields
                ' "***".
                value = format

            Catch ex As Exception
                value = "***"
            End Try
        Else
            value = format
        End If

        Return value

    End Function

#End Region

#Region " TryGet "

    Public Function TryGet(Of K, V)(ByVal dictionary As Dictionary(Of K, V), ByVal key As K) As V
        Return helper.TryGet(dictionary, key, Nothing)
    End Function

    Public Function TryGet(Of K, V)(ByVal dictionary As Dictionary(Of K, V), ByVal key As K, ByVal defaultValue As V) As V
        ' A null dictionary or a missing key returns defaultValue rather than throwing.
        If (dictionary IsNot Nothing) AndAlso dictionary.ContainsKey(key) Then
            Return dictionary(key)
        End If

        Return defaultValue
    End Function

#End Region

End Module
