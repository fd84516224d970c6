' Stand-ins for helpers of the frame's UI library PWUtil5: tracing, ids, per-user settings, INI files,
' strings, a keyed collection and the modal window of a catalogue entry.
Imports System.Runtime.CompilerServices
Imports Microsoft.Win32
Imports PWID.Enumerations
Imports PWID.Interfaces

Namespace PWUtil5

    Public NotInheritable Class PWDebug
        Public Shared Sub TraceIn(<CallerMemberName> Optional member As String = "")
            Trace.WriteLine("> " & member)
        End Sub

        Public Shared Sub TraceOut(result As Object, <CallerMemberName> Optional member As String = "")
            Trace.WriteLine("< " & member & " " & Convert.ToString(result))
        End Sub

        ''' <summary>Reports on standard error; never opens a message box.</summary>
        Public Shared Sub ShowException(ex As Exception)
            Console.Error.WriteLine(ex.ToString())
        End Sub
    End Class

    Public NotInheritable Class clsGuid
        Public Shared Function GetGuid(withoutBraces As Boolean) As String
            Return Guid.NewGuid().ToString(If(withoutBraces, "D", "B")).ToUpperInvariant()
        End Function
    End Class

    ''' <summary>Per-user settings: section\path is a key below HKEY_CURRENT_USER.</summary>
    Public NotInheritable Class clsRegistry
        Private Shared Function KeyName(section As String, path As String) As String
            Return (section & "\" & path).Replace("/"c, "\"c)
        End Function

        Public Shared Function GetSettingExt(section As String, path As String, key As String, [default] As String) As String
            Using reg As RegistryKey = Registry.CurrentUser.OpenSubKey(KeyName(section, path))
                If reg Is Nothing Then Return [default]
                Return CStr(reg.GetValue(key, [default]))
            End Using
        End Function

        Public Shared Sub SaveSettingExt(section As String, path As String, key As String, value As String)
            Using reg As RegistryKey = Registry.CurrentUser.CreateSubKey(KeyName(section, path))
                reg.SetValue(key, value)
            End Using
        End Sub
    End Class

    Public NotInheritable Class clsInifile
        ''' <summary>A key of a section (both case-insensitive); the default when file, section or key is missing.</summary>
        Public Shared Function GetSettingIni(file As String, section As String, key As String, [default] As String) As String
            file = file.Replace("\"c, IO.Path.DirectorySeparatorChar)
            If Not IO.File.Exists(file) Then Return [default]
            Dim insection As Boolean = False
            For Each line As String In IO.File.ReadAllLines(file)
                line = line.Trim()
                If line.StartsWith("[") AndAlso line.EndsWith("]") Then
                    insection = String.Equals(line.Substring(1, line.Length - 2).Trim(), section, StringComparison.OrdinalIgnoreCase)
                ElseIf insection AndAlso line.Contains("=") Then
                    Dim pos As Integer = line.IndexOf("="c)
                    If String.Equals(line.Substring(0, pos).Trim(), key, StringComparison.OrdinalIgnoreCase) Then
                        Return line.Substring(pos + 1).Trim()
                    End If
                End If
            Next
            Return [default]
        End Function
    End Class

    Public NotInheritable Class clsStringUtil
        ''' <summary>Returns the text before delim and leaves the rest in str ("" when there is no delim).</summary>
        Public Shared Function NextString(ByRef str As String, delim As String) As String
            Dim pos As Integer = str.IndexOf(delim, StringComparison.Ordinal)
            Dim ret As String
            If pos < 0 Then
                ret = str
                str = ""
            Else
                ret = str.Substring(0, pos)
                str = str.Substring(pos + delim.Length)
            End If
            Return ret
        End Function
    End Class

    ''' <summary>Items under case-insensitive keys, 1-based, in insertion order.</summary>
    Public Class clsCollection
        Private ReadOnly m_Keys As New List(Of String)
        Private ReadOnly m_Items As New List(Of Object)

        ''' <summary>False when the key is there already. before and after are not used by the add-in.</summary>
        Public Function Add(item As Object, key As String, before As Object, after As Object) As Boolean
            If m_Keys.Exists(Function(k) String.Equals(k, key, StringComparison.OrdinalIgnoreCase)) Then Return False
            m_Keys.Add(key)
            m_Items.Add(item)
            Return True
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return m_Items.Count
            End Get
        End Property

        Public Function Item(index As Integer, [default] As Object) As Object
            If index < 1 OrElse index > m_Items.Count Then Return [default]
            Return m_Items(index - 1)
        End Function

        Public Function Key(index As Integer) As String
            Return m_Keys(index - 1)
        End Function
    End Class

    Public NotInheritable Class AsyncActionHelper
        ''' <summary>Has the host show the node's window of that type modally.</summary>
        Public Shared Sub ShowModalWindow(uiKernel As IPACTwareUiKernel, node As IPACTwareCatalogueNode, type As PACTwareEnumUserinterfaceType, param As String, callback As AsyncCallback)
            uiKernel.ShowModalWindow(node, type, param)
        End Sub
    End Class

End Namespace
