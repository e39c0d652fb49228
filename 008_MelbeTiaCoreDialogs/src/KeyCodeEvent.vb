' Pairs a key with an EventHandler, so KeyCodeHandler can run an existing click handler when that
' key is pressed.
#Region "Imports"

Imports System.Windows.Forms

#End Region ' Imports

Public Class KeyCodeEvent
    Implements IKeyCodeMethod

#Region "Members"

    Private m_intKey As Keys
    Private m_objDelegate As EventHandler

#End Region ' Members

#Region "Constructors"

    Public Sub New(ByVal intKey As Keys, _
                   ByVal objKeyCodeDelegate As EventHandler)

        Me.m_intKey = intKey
        Me.m_objDelegate = objKeyCodeDelegate

    End Sub

#End Region ' Constructors

#Region "Implements"

    Public ReadOnly Property Key As System.Windows.Forms.Keys _
        Implements IKeyCodeMethod.Key

        Get
            Return Me.m_intKey
        End Get

    End Property

    Public Sub Invoke() Implements IKeyCodeMethod.Invoke

        ' Passes this object as sender and empty EventArgs, so handlers should not rely on either
        ' argument.
        Me.m_objDelegate.Invoke(Me, New EventArgs)

    End Sub

#End Region ' Implements

End Class
