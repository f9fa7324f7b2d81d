' Stand-in for the maker's header panel cntHeadPanel86: the title and the items of mcntHP_NAME.
Namespace Global.cntHaedPanel86

    Public Module mdlHeaderEnum_86
    End Module

    Public Class cntHeadPanel86
        Inherits UserControl

        Public mcntHP_NAME(11) As String
        Private ReadOnly mlblTitle As New Label
        Private ReadOnly mlblItem As New Label

        Public Sub New()
            Me.BackColor = Color.SteelBlue
            mlblTitle.Location = New Point(8, 6) : mlblTitle.Size = New Size(500, 32)
            mlblTitle.Font = New Font(Me.Font.FontFamily, 16, FontStyle.Bold)
            mlblTitle.ForeColor = Color.White
            mlblItem.Location = New Point(8, 44) : mlblItem.Size = New Size(780, 24)
            mlblItem.ForeColor = Color.White
            Controls.Add(mlblTitle)
            Controls.Add(mlblItem)
            mcntHP_Init()
        End Sub

        Public Sub mcntHP_Init()
            For intCnt = 0 To 11
                mcntHP_NAME(intCnt) = ""
            Next
        End Sub

        Public Sub mcntHP_Disp()
            mlblTitle.Text = mcntHP_NAME(0)
            mlblItem.Text = String.Join("  ", mcntHP_NAME, 1, 11).Trim
        End Sub

        ''' <summary>What the header shows, title first.</summary>
        Public Overrides Property Text As String
            Get
                ' The setter below drops whatever it is given, unlike WinForms Control.Text, which
                ' keeps it; reading Text always rebuilds it from the two labels.
                Return mlblTitle.Text & " " & mlblItem.Text
            End Get
            Set(value As String)
            End Set
        End Property

    End Class

End Namespace
