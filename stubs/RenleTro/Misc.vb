' Stands in for the maker's RenleTro root library members: the on-screen keyboard button, design-mode
' test and role clearance (Requester, StdRoles).
Imports System.ComponentModel
Imports System.Windows.Forms

Namespace RenleTro

    ''' <summary>A button meant to open the on-screen keyboard; none is served here, so a plain button.</summary>
    Public Class OnScreenKeyboardButton
        Inherits Button
    End Class

    Public Module DesignTime
        Public Function IsInDesignMode() As Boolean
            Return LicenseManager.UsageMode = LicenseUsageMode.Designtime
        End Function
    End Module

    Public Enum StdRoles
        Admin
    End Enum

    ''' <summary>No sign-in service here: the user running the program holds every role.</summary>
    Public NotInheritable Class Requester
        Public Shared Function RequestClearance(role As StdRoles) As Boolean
            Return True
        End Function
    End Class

End Namespace
