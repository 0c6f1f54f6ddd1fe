' Stand-in for the Pocket PC's on-screen keyboard, Microsoft.WindowsCE.Forms.InputPanel, which a desktop
' does not have: it only holds Enabled and raises EnabledChanged when Enabled changes.
Namespace Global.Microsoft.WindowsCE.Forms
    Public Class InputPanel
        Inherits System.ComponentModel.Component

        Private m_enabled As Boolean

        Public Event EnabledChanged As EventHandler

        Public Property Enabled() As Boolean
            Get
                Return m_enabled
            End Get
            Set(ByVal value As Boolean)
                If value <> m_enabled Then
                    m_enabled = value
                    RaiseEvent EnabledChanged(Me, EventArgs.Empty)
                End If
            End Set
        End Property
    End Class
End Namespace
