' Stand-in for Microsoft.WindowsCE.Forms.InputPanel, the handheld's soft keyboard (not to be had
' on the desktop). It keeps the Enabled state, raises EnabledChanged when it changes, and reports
' the whole screen as the desktop left visible, since no keyboard covers it here.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace Microsoft.WindowsCE.Forms
    Public Class InputPanel
        Inherits Component

        Private bEnabled As Boolean
        Public Event EnabledChanged As EventHandler

        Public Sub New()
        End Sub

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub

        Public Property Enabled() As Boolean
            Get
                Return bEnabled
            End Get
            Set(ByVal value As Boolean)
                If value <> bEnabled Then
                    bEnabled = value
                    RaiseEvent EnabledChanged(Me, EventArgs.Empty)
                End If
            End Set
        End Property

        Public ReadOnly Property VisibleDesktop() As Rectangle
            Get
                Return Screen.PrimaryScreen.WorkingArea
            End Get
        End Property
    End Class
End Namespace
