' Stand-in for the licence part of ATFramework.Common (the maker's licence server cannot be had): it
' always refuses, so License is never -1 (registered) and the program stays a trial.

Public NotInheritable Class SetupInfo

    ''' <summary>Would set up the registration of this product; there is none to be had.</summary>
    Public Shared Sub InfoInit(ByVal appName As String, ByVal productName As String, ByVal trialDays As Integer)
    End Sub

    ''' <summary>Would read the registration; there is none to be had, so nothing changes.</summary>
    Public Shared Sub SetSetupInfo()
    End Sub

    ''' <summary>-1 means registered; this stand-in always answers 0, unregistered.</summary>
    Public Shared ReadOnly Property License() As Integer
        Get
            Return 0
        End Get
    End Property

    Public Shared ReadOnly Property UserName() As String
        Get
            Return String.Empty
        End Get
    End Property

End Class
