' Stand-in for the device list of the frame's catalogue library PWUtil.Catalogue. SKELETON.
Imports PWID.Interfaces
Imports PWUtil.Catalogue.Classes
Imports PWUtil5

Namespace PWUtil.Catalogue.Controls

    Public Class ctrlDeviceList
        Inherits UserControl

        Public Event ItemSelected As EventHandler
        Public Event ItemDblClicked As EventHandler
        Public Event ItemCheckedChanged As EventHandler
        Public Event ItemShowContextMenu As MouseEventHandler
        Public Event ItemCountChanged As EventHandler

        Public Property SearchPanelVisible As Boolean
        Public Property SelectedItem As IPACTwareCatalogueNode
        Public ReadOnly Property SelectedCatalogueItem As clsCatalogueItem
        Public ReadOnly Property ItemCount As Integer
        Public ReadOnly Property AllItemCount As Integer

        Public Sub SetDeviceList(list As List(Of clsCatalogueItem))
        End Sub
        Public Sub ResetFilter()
        End Sub
        Public Sub SetMode(mode As enumCtrlMode, canAdd As Boolean)
        End Sub
        Public Sub SetLanguage(helper As clsControlLanguageHelper)
        End Sub
        Public Sub SaveLayout(path As String)
        End Sub
        Public Sub RestoreLayout(path As String)
        End Sub
    End Class

End Namespace
