' Part of the host frame's stand-in (not the host program): the window that holds one user interface
' of an add-in (caption, unload).
Imports PWID.Interfaces
Imports PWUtil5

Namespace Frame

    ''' <summary>A window for one user interface, created by the add-in's factory.</summary>
    Public Class frmHost
        Inherits Form
        Implements IPACTwareWindow

        Protected ReadOnly m_Kernel As clsKernel
        Private ReadOnly m_Factory As Func(Of String, IPACTwareWindow, ctrlPWBase)
        Private m_UI As ctrlPWBase
        Private m_Unloaded As Boolean

        ''' <param name="factory">The add-in's CreateUserInterface(classId, window): an initialised UI.</param>
        Public Sub New(kernel As clsKernel, factory As Func(Of String, IPACTwareWindow, ctrlPWBase))
            m_Kernel = kernel
            m_Factory = factory
            StartPosition = FormStartPosition.CenterParent
        End Sub

        ''' <summary>The user interface, Nothing before Open.</summary>
        Public ReadOnly Property UI As ctrlPWBase
            Get
                Return m_UI
            End Get
        End Property

        ''' <summary>Creates the UI for the class id (Nothing when the add-in has none), places it and
        ''' gives it the kernel's language.</summary>
        Public Function Open(classId As String) As ctrlPWBase
            m_UI = m_Factory(classId, Me)
            If m_UI IsNot Nothing Then
                PlaceUI(m_UI)
                m_UI.ChangeLanguage(m_Kernel.Lcid)
            End If
            Return m_UI
        End Function

        ''' <summary>The window takes the UI's size, then the UI fills it.</summary>
        Protected Overridable Sub PlaceUI(ui As ctrlPWBase)
            ClientSize = ui.Size
            ui.Dock = DockStyle.Fill
            Controls.Add(ui)
        End Sub

        ''' <summary>Unloads the UI (it saves its settings), once.</summary>
        Private Sub UnloadUI()
            If m_UI IsNot Nothing AndAlso Not m_Unloaded Then
                m_Unloaded = True
                m_UI.Unload()
            End If
        End Sub

        Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
            UnloadUI()
            MyBase.OnFormClosing(e)
        End Sub

        Public Function BeginSetCaption(id As String, caption As String, callback As AsyncCallback, state As Object) As IAsyncResult Implements IPACTwareWindow.BeginSetCaption
            Text = caption
            Return New clsAsyncResult(Nothing, callback, state)
        End Function

        ''' <summary>Unloads the UI and closes the window.</summary>
        Public Function BeginUnload(id As String, callback As AsyncCallback, state As Object) As IAsyncResult Implements IPACTwareWindow.BeginUnload
            UnloadUI()
            Close()
            Return New clsAsyncResult(Nothing, callback, state)
        End Function
    End Class

End Namespace
