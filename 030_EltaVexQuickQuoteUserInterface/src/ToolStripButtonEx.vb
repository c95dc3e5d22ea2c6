''' <summary>
''' Gives a tool strip button optional minimum and maximum sizes. Setting Size, computing the
''' preferred size and changing either limit all pass through CheckSizeAgainstMinMax, so the stored
''' size stays inside the bounds. A limit dimension of zero or less is not enforced, and both fields
''' start as Size.Empty, so the button is unbounded until a limit is set.
''' </summary>
Public Class ToolStripButtonEx
    Inherits System.Windows.Forms.ToolStripButton

#Region " Property Overrides "

#Region " - Maximum Size - "

    ''' <summary>
    ''' Upper bound; zero or less in a dimension leaves that dimension uncapped.
    ''' </summary>
    Private m_maxSize As System.Drawing.Size

    Public Property MaximumSize As System.Drawing.Size
        Get
            Return m_maxSize
        End Get
        Set
            m_maxSize = Value
            ' Re-clamps the current size at once, so a new bound applies without another Size
            ' assignment.
            MyBase.Size = CheckSizeAgainstMinMax(MyBase.Size)
        End Set
    End Property

#End Region ' - Maximum Size - 

#Region " - Minimum Size - "

    Private m_minSize As System.Drawing.Size

    Public Property MinimumSize As System.Drawing.Size
        Get
            Return m_minSize
        End Get
        Set
            m_minSize = Value
            MyBase.Size = CheckSizeAgainstMinMax(MyBase.Size)
        End Set
    End Property

#End Region ' - Minimum Size - 

#Region " - Size Helper - "

    ''' <summary>
    ''' Caps each dimension at the maximum first, then raises it to the minimum, so the minimum wins
    ''' when the two conflict: max width 40, min width 60 and width 50 gives 40, then 60.
    ''' </summary>
    Private Function CheckSizeAgainstMinMax(ByVal sz As System.Drawing.Size) As System.Drawing.Size

        ' Size.Empty is (0,0), so this test only skips checks that the inner greater-than-zero
        ' tests would skip anyway.
        If m_maxSize <> System.Drawing.Size.Empty Then

            ' Check the height
            If m_maxSize.Height > 0 Then
                If sz.Height > m_maxSize.Height Then
                    sz.Height = m_maxSize.Height
                End If
            End If

            ' Check the width
            If m_maxSize.Width > 0 Then
                If sz.Width > m_maxSize.Width Then
                    sz.Width = m_maxSize.Width
                End If
            End If

        End If

        If m_minSize <> System.Drawing.Size.Empty Then

            ' Check the height
            If m_minSize.Height > 0 Then
                If sz.Height < m_minSize.Height Then
                    sz.Height = m_minSize.Height
                End If
            End If

            ' Check the width
            If m_minSize.Width > 0 Then
                If sz.Width < m_minSize.Width Then
                    sz.Width = m_minSize.Width
                End If
            End If

        End If

        Return sz

    End Function

#End Region ' - Size Helper - 

    Public Overrides Property Size As System.Drawing.Size
        Get
            Return MyBase.Size
        End Get
        Set(ByVal value As System.Drawing.Size)
            MyBase.Size = CheckSizeAgainstMinMax(value)
        End Set
    End Property

    Public Overrides Function GetPreferredSize(ByVal constrainingSize As System.Drawing.Size) As System.Drawing.Size
        ' Ensure that the preferred size honours the min/max settings
        Return CheckSizeAgainstMinMax(MyBase.GetPreferredSize(constrainingSize))
    End Function

#End Region ' Property Overrides 

End Class
