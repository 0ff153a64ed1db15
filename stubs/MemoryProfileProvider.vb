' Stand-in for the larger site's SQL Server profile store, which these machines don't have: keeps
' each user's profile values in memory for the life of the site.

Namespace Stubs

    Public Class MemoryProfileProvider
        Inherits ProfileProvider

        Private Shared ReadOnly profiles As New ConcurrentDictionary(Of String, ConcurrentDictionary(Of String, Object))

        Private Shared Function UserValues(ByVal context As SettingsContext) As ConcurrentDictionary(Of String, Object)
            Return profiles.GetOrAdd(CStr(context("UserName")), Function(name) New ConcurrentDictionary(Of String, Object))
        End Function

        Public Overrides Function GetPropertyValues(ByVal context As SettingsContext, ByVal collection As SettingsPropertyCollection) As SettingsPropertyValueCollection
            Dim stored = UserValues(context)
            Dim values As New SettingsPropertyValueCollection()
            For Each prop As SettingsProperty In collection
                Dim value As New SettingsPropertyValue(prop)
                If stored.ContainsKey(prop.Name) Then
                    value.PropertyValue = stored(prop.Name)
                    value.IsDirty = False
                End If
                values.Add(value)
            Next
            Return values
        End Function

        Public Overrides Sub SetPropertyValues(ByVal context As SettingsContext, ByVal collection As SettingsPropertyValueCollection)
            Dim stored = UserValues(context)
            For Each value As SettingsPropertyValue In collection
                stored(value.Name) = value.PropertyValue
            Next
        End Sub

        ''' <summary>
        ''' Reading or setting the application name throws in this stub, whereas SqlProfileProvider
        ''' returns and accepts it.
        ''' </summary>
        Public Overrides Property ApplicationName As String
            Get
                Throw New NotSupportedException()
            End Get
            Set(ByVal value As String)
                Throw New NotSupportedException()
            End Set
        End Property

        ''' <summary>
        ''' The delete, count and search members all throw NotSupportedException here, where
        ''' SqlProfileProvider carries them out against its database.
        ''' </summary>
        Public Overrides Function DeleteProfiles(ByVal profiles As ProfileInfoCollection) As Integer
            Throw New NotSupportedException()
        End Function

        Public Overrides Function DeleteProfiles(ByVal usernames As String()) As Integer
            Throw New NotSupportedException()
        End Function

        Public Overrides Function DeleteInactiveProfiles(ByVal authenticationOption As ProfileAuthenticationOption, ByVal userInactiveSinceDate As Date) As Integer
            Throw New NotSupportedException()
        End Function

        Public Overrides Function GetNumberOfInactiveProfiles(ByVal authenticationOption As ProfileAuthenticationOption, ByVal userInactiveSinceDate As Date) As Integer
            Throw New NotSupportedException()
        End Function

        Public Overrides Function GetAllProfiles(ByVal authenticationOption As ProfileAuthenticationOption, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef totalRecords As Integer) As ProfileInfoCollection
            Throw New NotSupportedException()
        End Function

        Public Overrides Function GetAllInactiveProfiles(ByVal authenticationOption As ProfileAuthenticationOption, ByVal userInactiveSinceDate As Date, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef totalRecords As Integer) As ProfileInfoCollection
            Throw New NotSupportedException()
        End Function

        Public Overrides Function FindProfilesByUserName(ByVal authenticationOption As ProfileAuthenticationOption, ByVal usernameToMatch As String, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef totalRecords As Integer) As ProfileInfoCollection
            Throw New NotSupportedException()
        End Function

        Public Overrides Function FindInactiveProfilesByUserName(ByVal authenticationOption As ProfileAuthenticationOption, ByVal usernameToMatch As String, ByVal userInactiveSinceDate As Date, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef totalRecords As Integer) As ProfileInfoCollection
            Throw New NotSupportedException()
        End Function
    End Class

End Namespace
