' Stand-ins for the language support of the frame's UI library PWUtil5: the language object
' (a file LANGUAGE\<lcid>.INI in the program folder) and the helper that puts its texts on a control.

Namespace PWUtil5

    Public Class clsLanguage
        Private ReadOnly m_Folder As String
        Private m_File As String = ""

        ''' <param name="folder">The program folder, ending with a separator.</param>
        Public Sub New(folder As String)
            m_Folder = folder
        End Sub

        Public Sub SetLanguageLcid(lcid As Integer, reload As Boolean)
            m_File = m_Folder & "LANGUAGE\" & lcid & ".INI"
        End Sub

        Public Function GetString(section As String, key As String, [default] As String) As String
            Return clsInifile.GetSettingIni(m_File, section, key, [default])
        End Function
    End Class

    ''' <summary>Texts of a control's children from the language: section is the control's type name,
    ''' key the child's name; children tagged "NOLANG" keep theirs.</summary>
    Public Class clsControlLanguageHelper
        Private ReadOnly m_Language As clsLanguage
        Private ReadOnly m_Control As Control

        Public Sub New(language As clsLanguage, control As Control, tooltip As ToolTip)
            m_Language = language
            m_Control = control
        End Sub

        Public Sub Update()
            Update(m_Control)
        End Sub

        Private Sub Update(parent As Control)
            For Each child As Control In parent.Controls
                If Not "NOLANG".Equals(child.Tag) AndAlso child.Name <> "" Then
                    child.Text = GetString(child.Name, child.Text)
                End If
                Update(child)
            Next
        End Sub

        Public Function GetString(key As String, [default] As String) As String
            Return m_Language.GetString(m_Control.GetType().Name, key, [default])
        End Function
    End Class

End Namespace
