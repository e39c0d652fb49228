' Attaches to a form and enables KeyPreview, so the form's KeyDown fires before the focused
' control handles the key. Each key code is then dispatched to the IKeyCodeMethod registered for
' it, with one method allowed per key.
#Region "Imports"

Imports System.Windows.Forms

#End Region ' Imports

Public Class KeyCodeHandler

#Region "Members"

    Private WithEvents m_objForm As Form

    Private m_objKeyCodeMethods As Dictionary(Of Keys, IKeyCodeMethod)

#End Region ' Members

#Region "Constructors"

    Public Sub New(ByVal objForm As Form)

        m_objForm = objForm
        m_objForm.KeyPreview = True

        m_objKeyCodeMethods = New Dictionary(Of Keys, IKeyCodeMethod)

    End Sub

#End Region ' Constructors

#Region "Methods"

    Public Sub AddKeyCode(ByVal objKeyCodeMethod As IKeyCodeMethod)

        Try
            ' Dictionary.Add throws on a key that is already present, so the first registration
            ' for a key wins and later ones are dropped.
            m_objKeyCodeMethods.Add(objKeyCodeMethod.Key, objKeyCodeMethod)
        Catch objException As Exception
            ' Not a worry if it already exists
        End Try

    End Sub

    Private Sub m_objForm_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles m_objForm.KeyDown

        Dim objKeyCodeMethod As IKeyCodeMethod

        Try
            ' The indexer throws for unregistered keys, which is turned into Nothing so those keys
            ' are ignored; KeyCode excludes modifiers, so Shift+Enter still matches Enter.
            objKeyCodeMethod = m_objKeyCodeMethods(e.KeyCode)
        Catch objException As Exception
            objKeyCodeMethod = Nothing
        End Try

        If Not (objKeyCodeMethod Is Nothing) Then objKeyCodeMethod.Invoke()

        objKeyCodeMethod = Nothing

    End Sub

#End Region ' Methods

End Class
