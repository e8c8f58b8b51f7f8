Imports System.Reflection

Namespace App
    Friend Class AssemblyInfoAttribute
        Inherits Attribute
        'just has this constructor, accepts a string input 'str'
        Public Sub New(ByVal str As String)

        End Sub

    End Class

    ''' <summary>
    ''' Hooks the application domain's assembly and resource resolving.
    ''' </summary>
    Partial Friend Class AssemblyResolver
        Private Shared ReadOnly res_Assembly As Reflection.Assembly

        ''' <summary>
        ''' Runs once, before first use. The handlers are attached before the Load below, so
        ''' AssemblyResolve is already hooked if that load cannot find its assembly.
        ''' </summary>
        Shared Sub New()
            AddHandler AppDomain.CurrentDomain.ResourceResolve, AddressOf resolve_res
            AddHandler AppDomain.CurrentDomain.AssemblyResolve, AddressOf resolve_asm

            'Create an Assembly object representing the executing assembly.
            res_Assembly = Reflection.Assembly.Load(lib_buildFolder(Reflection.Assembly.GetExecutingAssembly))
        End Sub
    End Class
End Namespace
