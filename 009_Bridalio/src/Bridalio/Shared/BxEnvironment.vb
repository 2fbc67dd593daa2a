Option Strict On
Option Explicit On

Imports System
Imports System.Reflection
Imports System.IO

Namespace Bridalio.Shared
    Public Class BxEnvironment

        ''' <summary>
        ''' Returns the Path to the currently executing assembly
        ''' </summary>
        ''' <value> the path to the currently executing assembly, e.g. c:\program files\xyz</value>
        ''' <returns>returns the path to the currently executing assembly, e.g. c:\program files\xyz</returns>
        Public Shared ReadOnly Property AssemblyDirectory() As String
            Get
                ' The location of the assembly holding this code, which is this library and not
                ' always the started program.
                Return Path.GetDirectoryName(Assembly.GetExecutingAssembly.Location)
            End Get
        End Property
    End Class

End Namespace
