' Stand-in for Visual Studio with the remote-debugging add-in loaded. It is no IDE: it runs no
' builds, reaches no remote machines and keeps no preferences or properties. It answers only the
' members that the library calls (DTE.AddIns, DTE.ObjectExtenders.GetExtender, AddIn.Name,
' AddIn.Object and IDTCommandTarget.Exec), keeps every command that reaches the add-in, in order,
' and answers each with Answer.
Imports System.Reflection
Imports EnvDTE

Public Class VisualStudioStandIn

    Public Const AddinName As String = "WinGDB"
    Public Const ExtenderName As String = "WinGDBExt"

    ''' <summary>The automation object to hand to the library.</summary>
    Public ReadOnly Property Dte As DTE

    ''' <summary>Every command name with its argument text, in the order they reached the add-in.</summary>
    Public ReadOnly Property Commands As New List(Of (Name As String, Arguments As String))

    ''' <summary>What the add-in writes into the out value of Exec; empty means success.</summary>
    Public Property Answer As Object = ""

    ''' <summary>Visual Studio with the add-in loaded, after another add-in.</summary>
    Public Shared Function WithAddin() As VisualStudioStandIn
        Dim vs As New VisualStudioStandIn()
        vs._Dte = vs.MakeDte({vs.MakeAddin("Other Add-in", Nothing), vs.MakeAddin(AddinName + " remote debugger", vs.MakeCommandTarget())})
        Return vs
    End Function

    ''' <summary>Visual Studio whose add-in list holds only another add-in.</summary>
    Public Shared Function WithoutAddin() As VisualStudioStandIn
        Dim vs As New VisualStudioStandIn()
        vs._Dte = vs.MakeDte({vs.MakeAddin("Other Add-in", Nothing)})
        Return vs
    End Function

    ''' <summary>
    ''' Visual Studio without an add-in list (AddIns throws), that hands the add-in out as an
    ''' extender for the generic project category and ExtenderName, and for no other.
    ''' </summary>
    Public Shared Function WithExtenderOnly() As VisualStudioStandIn
        Dim vs As New VisualStudioStandIn()
        Dim hAddin As AddIn = vs.MakeAddin(AddinName, vs.MakeCommandTarget())
        Dim extenders = Answering(Of ObjectExtenders)(New Dictionary(Of String, Func(Of Object(), Object)) From {
            {"GetExtender", Function(args) If(args(0) = EnvDTE.Constants.vsCATIDGenericProject AndAlso args(1) = ExtenderName, hAddin, Nothing)}})
        vs._Dte = Answering(Of DTE)(New Dictionary(Of String, Func(Of Object(), Object)) From {
            {"get_AddIns", Function(args)
                               Throw New NotSupportedException("This Visual Studio has no add-ins.")
                           End Function},
            {"get_ObjectExtenders", Function(args) extenders}})
        Return vs
    End Function

    Private Function MakeDte(ByVal addins As AddIn()) As DTE
        Dim list = Answering(Of AddIns)(New Dictionary(Of String, Func(Of Object(), Object)) From {
            {"GetEnumerator", Function(args) addins.GetEnumerator()}})
        Return Answering(Of DTE)(New Dictionary(Of String, Func(Of Object(), Object)) From {
            {"get_AddIns", Function(args) list}})
    End Function

    Private Function MakeAddin(ByVal name As String, ByVal commandTarget As IDTCommandTarget) As AddIn
        Return Answering(Of AddIn)(New Dictionary(Of String, Func(Of Object(), Object)) From {
            {"get_Name", Function(args) name},
            {"get_Object", Function(args) commandTarget}})
    End Function

    ''' <summary>Exec(CmdName, ExecuteOption, ByRef VariantIn, ByRef VariantOut, ByRef Handled)</summary>
    Private Function MakeCommandTarget() As IDTCommandTarget
        Return Answering(Of IDTCommandTarget)(New Dictionary(Of String, Func(Of Object(), Object)) From {
            {"Exec", Function(args)
                         Commands.Add((CStr(args(0)), CStr(args(2))))
                         args(3) = Answer
                         args(4) = True
                         Return Nothing
                     End Function}})
    End Function

    Private Shared Function Answering(Of T)(ByVal answers As Dictionary(Of String, Func(Of Object(), Object))) As T
        Dim proxy As T = DispatchProxy.Create(Of T, MemberProxy)()
        CType(CObj(proxy), MemberProxy).Answers = answers
        Return proxy
    End Function

    ''' <summary>Answers the members named in Answers; any other member is not part of the stand-in.</summary>
    Public Class MemberProxy
        Inherits DispatchProxy

        Friend Answers As Dictionary(Of String, Func(Of Object(), Object))

        Protected Overrides Function Invoke(ByVal targetMethod As MethodInfo, ByVal args As Object()) As Object
            Dim answer As Func(Of Object(), Object) = Nothing
            If Answers.TryGetValue(targetMethod.Name, answer) Then
                Return answer(args)
            End If
            Throw New NotImplementedException(targetMethod.DeclaringType.Name + "." + targetMethod.Name + " is not part of the stand-in.")
        End Function
    End Class

End Class
