' Stand-in for the classes of the frame's catalogue library PWUtil.Catalogue.
Imports PWID.Interfaces

Namespace PWUtil.Catalogue.Classes

    Public Enum enumCtrlMode
        Catalogue
        CatalogueAddDevice
        CatalogueAddDeviceFromTopologyScan
        CatalogueAdmin
    End Enum

    ''' <summary>An entry of the device list: a catalogue node, whether it comes from the update
    ''' manager, and (admin mode) its check mark, which starts as the node's visibility.</summary>
    Public Class clsCatalogueItem
        Public Sub New(node As IPACTwareCatalogueNode, updateManagerNodeFlag As Boolean)
            Me.Node = node
            Me.UpdateManagerNodeFlag = updateManagerNodeFlag
            Checked = node.Visible
        End Sub

        Public ReadOnly Property Node As IPACTwareCatalogueNode
        Public ReadOnly Property UpdateManagerNodeFlag As Boolean
        Public Property Checked As Boolean
    End Class

End Namespace
