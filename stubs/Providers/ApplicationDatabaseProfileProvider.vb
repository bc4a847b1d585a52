' Stand-in for a working profile store: Mono's SqliteProfileProvider hangs on Save. This provider
' keeps each user's profile values in the application database (table Profile, through the SQL
' Server stand-in), keyed by user name and by the membership ProviderUserKey, where the claim
' procedures read the consumer's name and address. Only the members that ProfileBase calls work.
Imports System.Collections.Specialized
Imports System.Web.Profile
Imports System.Web.Security

Public Class ApplicationDatabaseProfileProvider
    Inherits ProfileProvider

    Private connectionString As String

    Public Overrides Property ApplicationName As String

    Public Overrides Sub Initialize(ByVal name As String, ByVal config As NameValueCollection)
        ApplicationName = config("applicationName")
        connectionString = ConfigurationManager.ConnectionStrings(config("connectionStringName")).ConnectionString
        config.Remove("applicationName")
        config.Remove("connectionStringName")
        MyBase.Initialize(name, config)
    End Sub

    Public Overrides Function GetPropertyValues(ByVal context As SettingsContext, ByVal collection As SettingsPropertyCollection) As SettingsPropertyValueCollection
        Dim stored As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Using connection As New SqlConnection(connectionString)
            connection.Open()
            Using cmd As New SqlCommand("SELECT PropertyName, PropertyValue FROM Profile WHERE UserName = @UserName", connection)
                cmd.Parameters.AddWithValue("@UserName", CStr(context("UserName")))
                Using reader As SqlDataReader = cmd.ExecuteReader()
                    While reader.Read()
                        stored(reader.GetString(0)) = If(reader.IsDBNull(1), Nothing, reader.GetString(1))
                    End While
                End Using
            End Using
        End Using
        Dim values As New SettingsPropertyValueCollection()
        For Each p As SettingsProperty In collection
            Dim value As New SettingsPropertyValue(p)
            Dim text As String = Nothing
            If stored.TryGetValue(p.Name, text) AndAlso text IsNot Nothing Then
                ' Stored text is turned back into a value with Convert.ChangeType, and
                ' SetPropertyValues stores Convert.ToString. SerializeAs is therefore ignored, and
                ' only types that convert to and from a string round-trip. SqlProfileProvider, by
                ' contrast, can also store a property as XML or binary.
                value.PropertyValue = Convert.ChangeType(text, p.PropertyType, Globalization.CultureInfo.InvariantCulture)
                value.IsDirty = False
            End If
            values.Add(value)
        Next
        Return values
    End Function

    Public Overrides Sub SetPropertyValues(ByVal context As SettingsContext, ByVal collection As SettingsPropertyValueCollection)
        Dim userName As String = CStr(context("UserName"))
        Dim user As MembershipUser = If(CBool(context("IsAuthenticated")), Membership.GetUser(userName, False), Nothing)
        Using connection As New SqlConnection(connectionString)
            connection.Open()
            For Each value As SettingsPropertyValue In collection
                If Not value.IsDirty Then Continue For
                Using cmd As New SqlCommand("DELETE FROM Profile WHERE UserName = @UserName AND PropertyName = @PropertyName; " &
                                            "INSERT INTO Profile (UserName, UserId, PropertyName, PropertyValue) VALUES (@UserName, @UserId, @PropertyName, @PropertyValue)", connection)
                    cmd.Parameters.AddWithValue("@UserName", userName)
                    cmd.Parameters.AddWithValue("@UserId", If(user Is Nothing, DBNull.Value, CObj(user.ProviderUserKey.ToString())))
                    cmd.Parameters.AddWithValue("@PropertyName", value.Name)
                    cmd.Parameters.AddWithValue("@PropertyValue", If(value.PropertyValue Is Nothing, DBNull.Value, CObj(Convert.ToString(value.PropertyValue, Globalization.CultureInfo.InvariantCulture))))
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub

    ''' <summary>
    ''' This member and every one below it throw NotSupportedException. SqlProfileProvider instead
    ''' deletes, finds and counts profiles in its store.
    ''' </summary>
    Public Overrides Function DeleteInactiveProfiles(ByVal authenticationOption As ProfileAuthenticationOption, ByVal userInactiveSinceDate As Date) As Integer
        Throw New NotSupportedException()
    End Function

    Public Overrides Function DeleteProfiles(ByVal usernames() As String) As Integer
        Throw New NotSupportedException()
    End Function

    Public Overrides Function DeleteProfiles(ByVal profiles As ProfileInfoCollection) As Integer
        Throw New NotSupportedException()
    End Function

    Public Overrides Function FindInactiveProfilesByUserName(ByVal authenticationOption As ProfileAuthenticationOption, ByVal usernameToMatch As String, ByVal userInactiveSinceDate As Date, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef totalRecords As Integer) As ProfileInfoCollection
        Throw New NotSupportedException()
    End Function

    Public Overrides Function FindProfilesByUserName(ByVal authenticationOption As ProfileAuthenticationOption, ByVal usernameToMatch As String, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef totalRecords As Integer) As ProfileInfoCollection
        Throw New NotSupportedException()
    End Function

    Public Overrides Function GetAllInactiveProfiles(ByVal authenticationOption As ProfileAuthenticationOption, ByVal userInactiveSinceDate As Date, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef totalRecords As Integer) As ProfileInfoCollection
        Throw New NotSupportedException()
    End Function

    Public Overrides Function GetAllProfiles(ByVal authenticationOption As ProfileAuthenticationOption, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef totalRecords As Integer) As ProfileInfoCollection
        Throw New NotSupportedException()
    End Function

    Public Overrides Function GetNumberOfInactiveProfiles(ByVal authenticationOption As ProfileAuthenticationOption, ByVal userInactiveSinceDate As Date) As Integer
        Throw New NotSupportedException()
    End Function
End Class
