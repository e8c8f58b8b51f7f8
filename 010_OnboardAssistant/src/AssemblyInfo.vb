Imports System.Reflection

Public Class AssemblyInfo
    Dim assemblyType As Type

    Sub New()
        assemblyType = GetType(frmMain)
    End Sub

    Public ReadOnly Property AsmName() As String
        Get
            Return assemblyType.Assembly.GetName.Name.ToString
        End Get
    End Property

    Public ReadOnly Property AsmFQName() As String
        Get
            Return assemblyType.Assembly.GetName.FullName.ToString
        End Get
    End Property

    Public ReadOnly Property CodeBase() As String
        Get
            Return assemblyType.Assembly.CodeBase
        End Get
    End Property

    Public ReadOnly Property Copyright() As String
        Get
            Dim attrName As Type = GetType(AssemblyCopyrightAttribute)
            Dim attr() As Object = assemblyType.Assembly.GetCustomAttributes(attrName, False)
            Dim asmA As AssemblyCopyrightAttribute = CType(attr(0), AssemblyCopyrightAttribute)
            Return asmA.Copyright
        End Get
    End Property

    Public ReadOnly Property Company() As String
        Get
            Dim attrName As Type = GetType(AssemblyCompanyAttribute)
            Dim attr() As Object = assemblyType.Assembly.GetCustomAttributes(attrName, False)
            Dim asmA As AssemblyCompanyAttribute = CType(attr(0), AssemblyCompanyAttribute)
            Return asmA.Company
        End Get
    End Property
    Public ReadOnly Property Description() As String
        Get
            Dim attrName As Type = GetType(AssemblyDescriptionAttribute)
            Dim attr() As Object = assemblyType.Assembly.GetCustomAttributes(attrName, False)
            Dim asmA As AssemblyDescriptionAttribute = CType(attr(0), AssemblyDescriptionAttribute)
            Return asmA.Description
        End Get
    End Property

    Public ReadOnly Property Product() As String
        Get
            Dim attrName As Type = GetType(AssemblyProductAttribute)
            Dim attr() As Object = assemblyType.Assembly.GetCustomAttributes(attrName, False)
            Dim asmA As AssemblyProductAttribute = CType(attr(0), AssemblyProductAttribute)
            Return asmA.Product
        End Get
    End Property

    Public ReadOnly Property Title() As String
        Get
            Dim attrName As Type = GetType(AssemblyTitleAttribute)
            Dim attr() As Object = assemblyType.Assembly.GetCustomAttributes(attrName, False)
            Dim asmA As AssemblyTitleAttribute = CType(attr(0), AssemblyTitleAttribute)
            Return asmA.Title
        End Get
    End Property

    Public ReadOnly Property Version() As String
        Get
            Dim tmpString As String
            Dim fullVersion As String
            Dim tmppos() As String
            fullVersion = assemblyType.Assembly.GetName.Version.ToString
            tmppos = Split(fullVersion, ".")
            Try
                tmpString = tmppos(0) & "." & tmppos(1)
            Catch ex As Exception
                tmpString = "Not available"
            End Try

            Return tmpString

        End Get
    End Property

End Class
