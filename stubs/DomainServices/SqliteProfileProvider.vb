' Stand-in for Mono's SqliteProfileProvider, whose ProfileBase.Save ends in "Operation aborted": keeps
' each user's profile values in the Profiles table of the site's SQLite database.
Imports System.Collections.Specialized
Imports System.Configuration
Imports System.Data.Common
Imports System.Web.Profile

Namespace Stubs
    Public Class SqliteProfileProvider
        Inherits ProfileProvider

        Private _connectionString As ConnectionStringSettings

        ''' <summary>
        ''' Queries never filter by ApplicationName here, whereas Mono's provider keeps profiles per
        ''' application.
        ''' </summary>
        Public Overrides Property ApplicationName As String

        Public Overrides Sub Initialize(ByVal name As String, ByVal config As NameValueCollection)
            _connectionString = ConfigurationManager.ConnectionStrings(config("connectionStringName"))
            MyBase.Initialize(name, config)
        End Sub

        Public Overrides Function GetPropertyValues(ByVal context As SettingsContext, ByVal collection As SettingsPropertyCollection) As SettingsPropertyValueCollection
            Dim values As New SettingsPropertyValueCollection()
            Using connection = Open()
                For Each setting As SettingsProperty In collection
                    Dim value As New SettingsPropertyValue(setting)
                    Dim stored = Command(connection, "SELECT PropertyValue FROM Profiles WHERE UserName = @p0 AND PropertyName = @p1",
                                         context("UserName"), setting.Name).ExecuteScalar()
                    If stored IsNot Nothing AndAlso stored IsNot DBNull.Value Then
                        value.SerializedValue = stored
                        value.Deserialized = False
                    End If
                    values.Add(value)
                Next
            End Using
            Return values
        End Function

        Public Overrides Sub SetPropertyValues(ByVal context As SettingsContext, ByVal collection As SettingsPropertyValueCollection)
            Using connection = Open()
                For Each value As SettingsPropertyValue In collection
                    Command(connection, "INSERT OR REPLACE INTO Profiles (UserName, PropertyName, PropertyValue) VALUES (@p0, @p1, @p2)",
                            context("UserName"), value.Name, value.SerializedValue).ExecuteNonQuery()
                Next
            End Using
        End Sub

        Private Function Open() As DbConnection
            Dim connection = DbProviderFactories.GetFactory(_connectionString.ProviderName).CreateConnection()
            connection.ConnectionString = _connectionString.ConnectionString
            connection.Open()
            Return connection
        End Function

        Private Shared Function Command(ByVal connection As DbConnection, ByVal sql As String, ParamArray values As Object()) As DbCommand
            Dim result = connection.CreateCommand()
            result.CommandText = sql
            For i = 0 To values.Length - 1
                Dim parameter = result.CreateParameter()
                parameter.ParameterName = "@p" & i
                parameter.Value = If(values(i), DBNull.Value)
                result.Parameters.Add(parameter)
            Next
            Return result
        End Function

        ''' <summary>
        ''' These members throw NotSupportedException, unlike Mono's provider, which deletes, counts
        ''' and searches stored profiles. Only reading and saving values works.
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
