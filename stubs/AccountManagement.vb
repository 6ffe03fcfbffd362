' Stand-in for System.DirectoryServices.AccountManagement, which Mono lacks, and for the domain controllers
' behind it: it serves the entries of the LDIF file that the environment variable DIRECTORY_LDIF names
' (plain "attribute: value" lines, an empty line between entries). Only the members that the page calls,
' written from those calls. See README.md.
Imports System.IO
Imports System.Security.Principal

Namespace System.DirectoryServices.AccountManagement

    Public Enum ContextType
        Domain
    End Enum

    <Flags()>
    Public Enum ContextOptions
        Negotiate = 1
        ''' <summary>
        ''' SecureSocketLayer is 2 here, where the real enum gives it 4 and gives 2 to SimpleBind.
        ''' </summary>
        SecureSocketLayer = 2
    End Enum

    Public Enum IdentityType
        DistinguishedName
    End Enum

    ''' <summary>A bound connection to a domain controller of the directory file.</summary>
    Public Class PrincipalContext
        Implements IDisposable
        Friend ReadOnly Entries As New List(Of Dictionary(Of String, List(Of String)))
        ''' <summary>The domain whose controller answers: the longest domain of the file that the host is or lies under.</summary>
        Friend ReadOnly Domain As String

        ''' <summary>
        ''' The context type, container and options are ignored here, and a host of no domain throws
        ''' InvalidOperationException, where the real class throws PrincipalServerDownException.
        ''' </summary>
        Public Sub New(ByVal contextType As ContextType, ByVal name As String, ByVal container As String, ByVal options As ContextOptions, ByVal userName As String, ByVal password As String)
            Dim Entry As Dictionary(Of String, List(Of String)) = Nothing
            For Each Line As String In File.ReadAllLines(Environment.GetEnvironmentVariable("DIRECTORY_LDIF"))
                If Line.Trim() = "" Then
                    Entry = Nothing
                ElseIf Not Line.StartsWith("#") Then
                    If Entry Is Nothing Then
                        Entry = New Dictionary(Of String, List(Of String))(StringComparer.OrdinalIgnoreCase)
                        Entries.Add(Entry)
                    End If
                    Dim Attribute As String = Line.Substring(0, Line.IndexOf(":"))
                    If Not Entry.ContainsKey(Attribute) Then Entry(Attribute) = New List(Of String)
                    Entry(Attribute).Add(Line.Substring(Line.IndexOf(":") + 1).Trim())
                End If
            Next

            ' The host answers when it is a domain of the file or a host under one.
            Dim Host As String = name.Split(":"c)(0)
            Domain = Entries.Select(Function(Item) DomainOf(Item)).Where(Function(Item) Host.Equals(Item, StringComparison.OrdinalIgnoreCase) OrElse Host.EndsWith("." & Item, StringComparison.OrdinalIgnoreCase)).OrderByDescending(Function(Item) Item.Length).FirstOrDefault()
            If Domain Is Nothing Then
                Throw New InvalidOperationException("The server is not operational: " & Host)
            End If
            Dim Account As String = userName.Substring(userName.IndexOf("\") + 1)
            If Not Entries.Exists(Function(Item) Value(Item, "sAMAccountName").Equals(Account, StringComparison.OrdinalIgnoreCase) AndAlso Value(Item, "userPassword") = password) Then
                Throw New UnauthorizedAccessException("The user name or password is incorrect.")
            End If
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Entries.Clear()
        End Sub

        Friend Shared Function DomainOf(ByVal Entry As Dictionary(Of String, List(Of String))) As String
            Return String.Join(".", Value(Entry, "dn").Split(","c).Select(Function(Part) Part.Trim()).Where(Function(Part) Part.StartsWith("DC=", StringComparison.OrdinalIgnoreCase)).Select(Function(Part) Part.Substring(3)))
        End Function

        ''' <summary>The attribute's last value ("" where it has none): the structural class for objectClass.</summary>
        Friend Shared Function Value(ByVal Entry As Dictionary(Of String, List(Of String)), ByVal Attribute As String) As String
            ' A missing attribute gives "" here, so Name, DisplayName, EmailAddress and the others
            ' give "" where the real properties give Nothing.
            Return If(Entry.ContainsKey(Attribute), Entry(Attribute).Last(), "")
        End Function

        ''' <summary>The principal of the first entry of that structural class that the test fits, or Nothing.</summary>
        Friend Function Find(ByVal StructuralClass As String, ByVal Test As Func(Of Dictionary(Of String, List(Of String)), Boolean)) As Principal
            ' The first matching entry wins here, where the real FindByIdentity throws
            ' MultipleMatchesException when several match.
            Dim Entry = Entries.FirstOrDefault(Function(Item) Value(Item, "objectClass") = StructuralClass AndAlso Test(Item))
            Return If(Entry Is Nothing, Nothing, Wrap(Entry))
        End Function

        Friend Function Wrap(ByVal Entry As Dictionary(Of String, List(Of String))) As Principal
            Select Case Value(Entry, "objectClass")
                Case "group"
                    Return New GroupPrincipal(Me, Entry)
                Case "user"
                    Return New UserPrincipal(Me, Entry)
                Case Else
                    Return New Principal(Me, Entry)
            End Select
        End Function
    End Class

    Public Class Principal
        Friend ReadOnly Entry As Dictionary(Of String, List(Of String))

        Friend Sub New(ByVal Context As PrincipalContext, ByVal Entry As Dictionary(Of String, List(Of String)))
            Me.Context = Context
            Me.Entry = Entry
        End Sub

        Public ReadOnly Property Context As PrincipalContext

        Public ReadOnly Property Name As String
            Get
                Return Value("name")
            End Get
        End Property

        Public ReadOnly Property DistinguishedName As String
            Get
                Return Value("dn")
            End Get
        End Property

        Public ReadOnly Property StructuralObjectClass As String
            Get
                Return Value("objectClass")
            End Get
        End Property

        Public ReadOnly Property Sid As SecurityIdentifier
            Get
                Return New SecurityIdentifier(Value("objectSid"))
            End Get
        End Property

        Public ReadOnly Property SamAccountName As String
            Get
                Return Value("sAMAccountName")
            End Get
        End Property

        Protected Function Value(ByVal Attribute As String) As String
            Return PrincipalContext.Value(Entry, Attribute)
        End Function
    End Class

    Public Class GroupPrincipal
        Inherits Principal

        Friend Sub New(ByVal Context As PrincipalContext, ByVal Entry As Dictionary(Of String, List(Of String)))
            MyBase.New(Context, Entry)
        End Sub

        ''' <summary>The group of the context's domain whose SID, distinguished name, account name or name is the value.</summary>
        Public Shared Function FindByIdentity(ByVal context As PrincipalContext, ByVal identityValue As String) As GroupPrincipal
            ' Only SID, distinguished name, account name and name are tried here, where the real
            ' overload also tries the GUID and the user principal name.
            Return context.Find("group", Function(Item) PrincipalContext.DomainOf(Item).Equals(context.Domain, StringComparison.OrdinalIgnoreCase) AndAlso {"objectSid", "dn", "sAMAccountName", "name"}.Any(Function(Attribute) PrincipalContext.Value(Item, Attribute).Equals(identityValue, StringComparison.OrdinalIgnoreCase)))
        End Function

        ''' <summary>The entries that the group's member values name, of any class.</summary>
        Public Function GetMembers() As List(Of Principal)
            ' Returns a List, where the real GetMembers returns a disposable
            ' PrincipalSearchResult(Of Principal).
            Dim Members As New List(Of Principal)
            If Entry.ContainsKey("member") Then
                For Each Member As String In Entry("member")
                    Dim Found = Context.Entries.FirstOrDefault(Function(Item) PrincipalContext.Value(Item, "dn").Equals(Member, StringComparison.OrdinalIgnoreCase))
                    If Found IsNot Nothing Then Members.Add(Context.Wrap(Found))
                Next
            End If
            Return Members
        End Function
    End Class

    Public Class UserPrincipal
        Inherits Principal

        Friend Sub New(ByVal Context As PrincipalContext, ByVal Entry As Dictionary(Of String, List(Of String)))
            MyBase.New(Context, Entry)
        End Sub

        Public Shared Function FindByIdentity(ByVal context As PrincipalContext, ByVal identityType As IdentityType, ByVal identityValue As String) As UserPrincipal
            Return context.Find("user", Function(Item) PrincipalContext.Value(Item, "dn").Equals(identityValue, StringComparison.OrdinalIgnoreCase))
        End Function

        Public ReadOnly Property DisplayName As String
            Get
                Return Value("displayName")
            End Get
        End Property

        Public ReadOnly Property EmailAddress As String
            Get
                Return Value("mail")
            End Get
        End Property
    End Class

End Namespace
