Imports System.Reflection

''' <summary>
''' The product information that the build file sets on this program's assembly, read by the
''' About box.
''' </summary>
Public Class AssemblyInfo
    Private ReadOnly m_Info As New ApplicationServices.AssemblyInfo(Assembly.GetExecutingAssembly())

    Public ReadOnly Property Product As String
        Get
            Return m_Info.ProductName
        End Get
    End Property

    Public ReadOnly Property Description As String
        Get
            Return m_Info.Description
        End Get
    End Property

    Public ReadOnly Property Copyright As String
        Get
            Return m_Info.Copyright
        End Get
    End Property

    Public ReadOnly Property Version As String
        Get
            Return m_Info.Version.ToString()
        End Get
    End Property

End Class
