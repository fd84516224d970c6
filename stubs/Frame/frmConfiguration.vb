' Part of the host frame's stand-in (not the host program): a plain modal window standing in for a
' device's configuration window.
Imports PWID.Interfaces

Namespace Frame

    ''' <summary>Names the catalogue entry whose window it stands for; OK closes it.</summary>
    Public Class frmConfiguration
        Inherits Form

        Public Sub New(node As IPACTwareCatalogueNode)
            Me.Node = node
            Text = node.Description
            ClientSize = New Size(360, 120)
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterParent
            MinimizeBox = False
            MaximizeBox = False

            Dim lbl As New Label With {.Name = "lblNode", .Location = New Point(12, 12), .Size = New Size(336, 60),
                .Text = node.Description & vbCrLf & node.Vendor & ", " & node.Group & vbCrLf & node.DTMId}
            Dim bt As New Button With {.Name = "btOk", .Text = "OK", .DialogResult = DialogResult.OK,
                .Location = New Point(268, 84), .Size = New Size(80, 24)}
            Controls.Add(lbl)
            Controls.Add(bt)
            AcceptButton = bt
            CancelButton = bt
        End Sub

        ''' <summary>The entry the window names.</summary>
        Public ReadOnly Property Node As IPACTwareCatalogueNode
    End Class

End Namespace
