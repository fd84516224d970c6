' Stand-in for the frame's interface library PWID: its classes, enumerations and event arguments,
' only the members that the add-in uses.
Imports PWID.Interfaces

Namespace PWID.Classes

    Public Class PACTwareProtocol
        Public Sub New(id As String, name As String)
            Me.Id = id
            Me.Name = name
        End Sub
        Public ReadOnly Property Id As String
        Public ReadOnly Property Name As String
    End Class

End Namespace

Namespace PWID.Enumerations

    ''' <summary>User roles in rank order: the add-in compares them with &gt;=.</summary>
    Public Enum seEnumPACTwareUserProfile
        CBMaschinenAndAnlagennahme
        CBLeitwarte
        CBEichabteilung
        CBProjekt
        CBLibAdmin
    End Enum

    Public Enum PACTwareEnumUserinterfaceType
        Configurationwindow
    End Enum

End Namespace

Namespace PWID.EventArgs

    Public Class PACTwareEventBaseArgs
        Inherits System.EventArgs
    End Class

    Public Class PACTwareEventActionBaseArgs
        Inherits PACTwareEventBaseArgs
    End Class

    Public Class PACTwareEventActionCatalogueNodeArgs
        Inherits PACTwareEventActionBaseArgs
        Public Sub New(node As IPACTwareCatalogueNode)
            Me.Node = node
        End Sub
        Public ReadOnly Property Node As IPACTwareCatalogueNode
    End Class

    Public Class PACTwareEventActionProjectNodeArgs
        Inherits PACTwareEventActionBaseArgs
        Public Sub New(node As IPACTwareProjectNode)
            Me.Node = node
        End Sub
        Public ReadOnly Property Node As IPACTwareProjectNode
    End Class

End Namespace
