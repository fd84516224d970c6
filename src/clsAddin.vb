Imports PWID.Interfaces
Imports PWUtil5

''' <summary>
''' The add-in that the host frame loads with its UI kernel. It gives the device catalogue's user
''' interfaces by the class ids of modGlobalConsts, each set going in the host window it is handed.
''' </summary>
Public Class clsAddin
    Implements IPACTwareInfomation

    Public Sub New(ByVal uiKernel As IPACTwareUiKernel)
        PWPOUiKernel = uiKernel
        MainLanguage = New clsLanguage(PACTware.Path)
    End Sub

    Public ReadOnly Property PWPOUiKernel As IPACTwareUiKernel

    Public ReadOnly Property MainLanguage As clsLanguage

    ''' <summary>The frame's installation; Path is the program folder.</summary>
    Public ReadOnly Property PACTware As IPACTwareSystemInformation
        Get
            Return PWPOUiKernel.SystemInformation
        End Get
    End Property

    Public ReadOnly Property Name As String Implements IPACTwareInfomation.Name
        Get
            Return MainLanguage.GetString(TypeName(Me), "Name", "Gerätekatalog")
        End Get
    End Property

    ''' <summary>
    ''' A new catalogue control for the class id, initialised with the UiTypInfo that selects its mode;
    ''' Nothing for an id that is not the add-in's.
    ''' </summary>
    Public Function CreateUserInterface(ByVal classId As String, ByVal wnd As IPACTwareWindow) As ctrlPWBase
        Dim uiTypInfo As Object
        Select Case UCase(classId)
            Case UCase(CCLASSID_CATALOGUE_CONTROL)
                uiTypInfo = Nothing
            Case UCase(CCLASSID_ADD_DEVICE)
                uiTypInfo = CUIADDDEVICE
            Case UCase(CCLASSID_ADD_DEVICE_TOPOLOGYSCAN)
                uiTypInfo = CUIADDDEVICETOPOLOGYSCAN
            Case UCase(CCLASSID_CATALOGUE_ADMIN)
                uiTypInfo = CUICATALOGUEADMIN
            Case Else
                Return Nothing
        End Select

        Dim ui As New ctrlDeviceCatalogue()
        ui.Initialize(Me, uiTypInfo, wnd)
        Return ui
    End Function

End Class
