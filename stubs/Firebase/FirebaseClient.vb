' STAND-IN for the Firebase realtime-database client (not served by the package registry here) and
' for the server behind it, which is LanbeDex's licence server. It holds only the members that
' cLicense calls. It builds each request as the client would, and the licence server it plays
' always refuses: every query and write fails with a FirebaseException, so no licence is ever
' granted through it.
Namespace Database

    Public Class FirebaseOptions
        Public Property AuthTokenAsyncFactory As Func(Of Task(Of String))
    End Class

    Public Class FirebaseClient
        Friend ReadOnly BaseUrl As String

        Public Sub New(baseUrl As String, options As FirebaseOptions)
            Me.BaseUrl = baseUrl.TrimEnd("/"c) & "/"
        End Sub

        Public Function Child(resourceName As String) As Query.ChildQuery
            Return New Query.ChildQuery(Me, resourceName, "")
        End Function
    End Class

    Public Class FirebaseObject(Of T)
        Public ReadOnly Property Key As String
        Public ReadOnly Property [Object] As T

        Public Sub New(key As String, obj As T)
            Me.Key = key
            Me.Object = obj
        End Sub
    End Class

    Public Class FirebaseException
        Inherits Exception

        Public Sub New(requestUrl As String)
            MyBase.New("The licence server refused the request " & requestUrl)
        End Sub
    End Class

End Namespace

Namespace Database.Query

    ''' <summary>A path below the database root with the filters added so far.</summary>
    Public Class ChildQuery
        Private ReadOnly client As FirebaseClient
        Private ReadOnly path As String
        Private ReadOnly filters As String

        Friend Sub New(client As FirebaseClient, path As String, filters As String)
            Me.client = client
            Me.path = path
            Me.filters = filters
        End Sub

        Public Function Child(resourceName As String) As ChildQuery
            Return New ChildQuery(client, path & "/" & resourceName, filters)
        End Function

        Public Function OrderByKey() As ChildQuery
            Return Filter("orderBy", "$key")
        End Function

        Public Function StartAt(value As String) As ChildQuery
            Return Filter("startAt", value)
        End Function

        Public Function LimitToFirst(count As Integer) As ChildQuery
            Return New ChildQuery(client, path, filters & "&limitToFirst=" & count)
        End Function

        Public Function OnceAsync(Of T)() As Task(Of IReadOnlyCollection(Of FirebaseObject(Of T)))
            Return Task.FromException(Of IReadOnlyCollection(Of FirebaseObject(Of T)))(Refuse())
        End Function

        Public Function PutAsync(Of T)(obj As T) As Task
            Return Task.FromException(Refuse())
        End Function

        Private Function Filter(name As String, value As String) As ChildQuery
            Return New ChildQuery(client, path, filters & "&" & name & "=""" & Uri.EscapeDataString(value) & """")
        End Function

        Private Function Refuse() As FirebaseException
            Dim query = If(filters = "", "", "?" & filters.Substring(1))
            Return New FirebaseException(client.BaseUrl & path & ".json" & query)
        End Function
    End Class

End Namespace
