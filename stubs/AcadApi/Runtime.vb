' Stand-in for AutoCAD's API (Autodesk.AutoCAD.Runtime and Colors): not AutoCAD, only what the plug-in calls.
Namespace Autodesk.AutoCAD.Runtime

    Public Enum CommandFlags
        UsePickSet = 2
        Session = &H200000
    End Enum

    <AttributeUsage(AttributeTargets.Method, AllowMultiple:=True)>
    Public NotInheritable Class CommandMethodAttribute
        Inherits Attribute
        Friend ReadOnly GlobalName As String
        Friend ReadOnly LocalName As String
        Friend ReadOnly Flags As CommandFlags

        Public Sub New(globalName As String)
            Me.GlobalName = globalName
        End Sub

        ''' <summary>
        ''' The group name is dropped here, while AutoCAD's attribute keeps it as GroupName.
        ''' </summary>
        Public Sub New(groupName As String, globalName As String, localizedNameId As String, flags As CommandFlags)
            Me.GlobalName = globalName
            LocalName = localizedNameId
            Me.Flags = flags
        End Sub
    End Class

    <AttributeUsage(AttributeTargets.Method)>
    Public NotInheritable Class LispFunctionAttribute
        Inherits Attribute
        Friend ReadOnly GlobalName As String
        Friend ReadOnly LocalName As String

        Public Sub New(globalName As String, localizedNameId As String)
            Me.GlobalName = globalName
            LocalName = localizedNameId
        End Sub
    End Class

    ''' <summary>Base of the API's objects; = and &lt;&gt; compare references and accept Nothing.</summary>
    Public MustInherit Class DisposableWrapper
        Implements IDisposable

        Public Shared Operator =(a As DisposableWrapper, b As DisposableWrapper) As Boolean
            Return ReferenceEquals(a, b)
        End Operator

        Public Shared Operator <>(a As DisposableWrapper, b As DisposableWrapper) As Boolean
            Return Not ReferenceEquals(a, b)
        End Operator

        ''' <summary>
        ''' Does nothing here, whereas AutoCAD's wrapper releases the native object it wraps.
        ''' </summary>
        Public Overridable Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public MustInherit Class RXObject
        Inherits DisposableWrapper
        Private Shared ReadOnly classes As New Dictionary(Of Type, RXClass)

        ''' <summary>One RXClass per runtime class, so classes compare equal only for exactly the same type.</summary>
        Public Shared Function GetClass(type As Type) As RXClass
            SyncLock classes
                If Not classes.ContainsKey(type) Then classes(type) = New RXClass()
                Return classes(type)
            End SyncLock
        End Function

        Public Overridable Sub CopyFrom(other As RXObject)
            Throw New Exception("eNotApplicable")
        End Sub
    End Class

    Public NotInheritable Class RXClass
        Inherits RXObject
        Friend Sub New()
        End Sub
    End Class

    Public Class Exception
        Inherits System.Exception
        ''' <summary>
        ''' Only the message is kept; AutoCAD's exception also carries an ErrorStatus.
        ''' </summary>
        Friend Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class
End Namespace

Namespace Autodesk.AutoCAD.Colors
    Public NotInheritable Class Color
        Friend R, G, B As Byte

        Public Shared Function FromRgb(red As Byte, green As Byte, blue As Byte) As Color
            Return New Color With {.R = red, .G = green, .B = blue}
        End Function
    End Class
End Namespace
