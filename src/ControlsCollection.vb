'stores all the child controls of a specific form.
Public Class ControlsCollection

    ''' <summary>
    ''' Shared, so each new ControlsCollection replaces the list that every earlier instance
    ''' returns.
    ''' </summary>
    Private Shared m_controls As Collection

    Public Sub New(ByVal myForm As System.Windows.Forms.Form)
        m_controls = New Collection
        ' The walker fills m_controls in its constructor; the form itself is not added.
        Dim x As ControlWalker = New ControlWalker(myForm)
    End Sub

    Public ReadOnly Property Controls() As Collection
        Get
            Return m_controls
        End Get
    End Property

    Private Class ControlWalker

        ' holds the control we're walking through
        Private mContainer As System.Windows.Forms.Control

        ''' <summary>
        ''' Depth-first: each control is added before its own children, so parents precede
        ''' descendants.
        ''' </summary>
        Public Sub New(ByVal Container As System.Windows.Forms.Control)

            ' for each control within the container...
            If Container.HasChildren Then

                ' parent control
                Dim ctr As System.Windows.Forms.Control

                ' each control within container
                For Each ctr In Container.Controls

                    ' add the control
                    m_controls.Add(ctr)

                    ' if the control is a container itself...
                    If ctr.HasChildren Then
                        ' check this control too
                        Dim x As ControlWalker = New ControlWalker(ctr)
                    End If

                Next
            End If
        End Sub

    End Class

End Class
