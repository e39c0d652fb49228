' Like KeyCodeEvent, but wraps a KeyCodeDelegate that is called with no arguments, for key actions
' that are not event handlers.
#Region "Imports"

Imports System.Windows.Forms

#End Region ' Imports

Public Class KeyCodeMethod
    Implements IKeyCodeMethod

#Region "Members"

    Private m_intKey As Keys
    Private m_objDelegate As KeyCodeDelegate

#End Region ' Members

#Region "Constructors"

    Public Sub New(ByVal intKey As Keys, _
                   ByVal objKeyCodeDelegate As KeyCodeDelegate)

        Me.m_intKey = intKey
        Me.m_objDelegate = objKeyCodeDelegate

    End Sub

#End Region ' Constructors

#Region "Implements"

    Public ReadOnly Property Key As Keys _
        Implements IKeyCodeMethod.Key

        Get
            Return Me.m_intKey
        End Get

    End Property

    Public Sub Invoke() Implements IKeyCodeMethod.Invoke

        ' The delegate is called without sender or event arguments, and it must have been given to
        ' the constructor.
        Me.m_objDelegate.Invoke()

    End Sub

#End Region ' Implements

End Class
