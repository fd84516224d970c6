' Stand-in for ctrlPWBase of the frame's UI library PWUtil5: the base of a user interface that the
' host frame sets going (Initialize, ChangeLanguage, Unload).
Imports PWID.Interfaces

Namespace PWUtil5

    Public Class ctrlPWBase
        Inherits UserControl
        Implements IPACTwareDescriptor, IPACTwareInfomation

        ''' <summary>The add-in that created this user interface.</summary>
        Public ReadOnly Property Source As Object
        ''' <summary>What the add-in asked for, handed through to OnInitialized.</summary>
        Public ReadOnly Property UiTypInfo As Object
        ''' <summary>The host window.</summary>
        Public ReadOnly Property Wnd As IPACTwareWindow
        ''' <summary>The LCID of the language in use.</summary>
        Public ReadOnly Property Language As Integer

        Public Function Initialize(source As Object, uiTypInfo As Object, wnd As IPACTwareWindow) As Boolean
            _Source = source
            _UiTypInfo = uiTypInfo
            _Wnd = wnd
            Return OnInitialized()
        End Function

        Public Sub ChangeLanguage(lcid As Integer)
            _Language = lcid
            OnLanguage()
        End Sub

        Public Function Unload() As Boolean
            Return OnUnload()
        End Function

        Protected Overridable Function OnInitialized() As Boolean
            Return True
        End Function

        Protected Overridable Sub OnLanguage()
        End Sub

        Protected Overridable Function OnUnload() As Boolean
            Return True
        End Function

        Protected Overridable ReadOnly Property IPACTwareDescriptor_Id As String Implements IPACTwareDescriptor.Id
            Get
                Return ""
            End Get
        End Property

        Public Overridable ReadOnly Property IPACTwareInfomation_Name As String Implements IPACTwareInfomation.Name
            Get
                Return ""
            End Get
        End Property

    End Class

End Namespace
