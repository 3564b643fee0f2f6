Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' The string resources of Resources.resx: RcStr06 is the name of the Strings function CboEx
    ''' calls; the other texts are shown or are design-time names, and hold their own names.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("MailBooks.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property RcStr01() As String
            Get
                Return ResourceManager.GetString("RcStr01")
            End Get
        End Property

        Friend ReadOnly Property RcStr02() As String
            Get
                Return ResourceManager.GetString("RcStr02")
            End Get
        End Property

        Friend ReadOnly Property RcStr03() As String
            Get
                Return ResourceManager.GetString("RcStr03")
            End Get
        End Property

        Friend ReadOnly Property RcStr04() As String
            Get
                Return ResourceManager.GetString("RcStr04")
            End Get
        End Property

        Friend ReadOnly Property RcStr05() As String
            Get
                Return ResourceManager.GetString("RcStr05")
            End Get
        End Property

        Friend ReadOnly Property RcStr06() As String
            Get
                Return ResourceManager.GetString("RcStr06")
            End Get
        End Property

        Friend ReadOnly Property RcStr07() As String
            Get
                Return ResourceManager.GetString("RcStr07")
            End Get
        End Property

        Friend ReadOnly Property RcStr08() As String
            Get
                Return ResourceManager.GetString("RcStr08")
            End Get
        End Property

        Friend ReadOnly Property RcStr09() As String
            Get
                Return ResourceManager.GetString("RcStr09")
            End Get
        End Property

        Friend ReadOnly Property RcStr10() As String
            Get
                Return ResourceManager.GetString("RcStr10")
            End Get
        End Property

        Friend ReadOnly Property RcStr11() As String
            Get
                Return ResourceManager.GetString("RcStr11")
            End Get
        End Property

        Friend ReadOnly Property RcStr12() As String
            Get
                Return ResourceManager.GetString("RcStr12")
            End Get
        End Property

        Friend ReadOnly Property RcStr13() As String
            Get
                Return ResourceManager.GetString("RcStr13")
            End Get
        End Property

        Friend ReadOnly Property RcStr14() As String
            Get
                Return ResourceManager.GetString("RcStr14")
            End Get
        End Property

        Friend ReadOnly Property RcStr15() As String
            Get
                Return ResourceManager.GetString("RcStr15")
            End Get
        End Property

        Friend ReadOnly Property RcStr16() As String
            Get
                Return ResourceManager.GetString("RcStr16")
            End Get
        End Property

        Friend ReadOnly Property RcStr17() As String
            Get
                Return ResourceManager.GetString("RcStr17")
            End Get
        End Property

        Friend ReadOnly Property RcStr18() As String
            Get
                Return ResourceManager.GetString("RcStr18")
            End Get
        End Property

        Friend ReadOnly Property RcStr19() As String
            Get
                Return ResourceManager.GetString("RcStr19")
            End Get
        End Property

        Friend ReadOnly Property RcStr20() As String
            Get
                Return ResourceManager.GetString("RcStr20")
            End Get
        End Property

        Friend ReadOnly Property RcStr21() As String
            Get
                Return ResourceManager.GetString("RcStr21")
            End Get
        End Property

        Friend ReadOnly Property RcStr22() As String
            Get
                Return ResourceManager.GetString("RcStr22")
            End Get
        End Property

        Friend ReadOnly Property RcStr23() As String
            Get
                Return ResourceManager.GetString("RcStr23")
            End Get
        End Property

        Friend ReadOnly Property RcStr24() As String
            Get
                Return ResourceManager.GetString("RcStr24")
            End Get
        End Property

        Friend ReadOnly Property RcStr25() As String
            Get
                Return ResourceManager.GetString("RcStr25")
            End Get
        End Property

        Friend ReadOnly Property RcStr26() As String
            Get
                Return ResourceManager.GetString("RcStr26")
            End Get
        End Property

        Friend ReadOnly Property RcStr27() As String
            Get
                Return ResourceManager.GetString("RcStr27")
            End Get
        End Property

        Friend ReadOnly Property RcStr28() As String
            Get
                Return ResourceManager.GetString("RcStr28")
            End Get
        End Property

        Friend ReadOnly Property RcStr29() As String
            Get
                Return ResourceManager.GetString("RcStr29")
            End Get
        End Property

        Friend ReadOnly Property RcStr30() As String
            Get
                Return ResourceManager.GetString("RcStr30")
            End Get
        End Property

        Friend ReadOnly Property Resource7() As String
            Get
                Return ResourceManager.GetString("Resource7")
            End Get
        End Property

        Friend ReadOnly Property Resource9() As String
            Get
                Return ResourceManager.GetString("Resource9")
            End Get
        End Property

        Friend ReadOnly Property Resource11() As String
            Get
                Return ResourceManager.GetString("Resource11")
            End Get
        End Property

        Friend ReadOnly Property Resource13() As String
            Get
                Return ResourceManager.GetString("Resource13")
            End Get
        End Property

        Friend ReadOnly Property Resource14() As String
            Get
                Return ResourceManager.GetString("Resource14")
            End Get
        End Property

        Friend ReadOnly Property Resource15() As String
            Get
                Return ResourceManager.GetString("Resource15")
            End Get
        End Property

        Friend ReadOnly Property Resource17() As String
            Get
                Return ResourceManager.GetString("Resource17")
            End Get
        End Property

        Friend ReadOnly Property Resource18() As String
            Get
                Return ResourceManager.GetString("Resource18")
            End Get
        End Property

        Friend ReadOnly Property Resource19() As String
            Get
                Return ResourceManager.GetString("Resource19")
            End Get
        End Property

        Friend ReadOnly Property Resource20() As String
            Get
                Return ResourceManager.GetString("Resource20")
            End Get
        End Property

        Friend ReadOnly Property Resource22() As String
            Get
                Return ResourceManager.GetString("Resource22")
            End Get
        End Property

        Friend ReadOnly Property Resource23() As String
            Get
                Return ResourceManager.GetString("Resource23")
            End Get
        End Property

        Friend ReadOnly Property Resource26() As String
            Get
                Return ResourceManager.GetString("Resource26")
            End Get
        End Property

    End Module
End Namespace
