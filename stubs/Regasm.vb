' Stand-in for regasm, which does not run here: it calls the ComRegisterFunction or the
' ComUnregisterFunction methods along a type's class hierarchy with that type, as regasm does.
Imports System.Reflection
Imports System.Runtime.InteropServices

Public Module Regasm

	''' <summary>
	''' What regasm does for a type.
	''' </summary>
	Public Sub Register( ByVal registeredType As Type )
		Regasm.CallAlongHierarchy( registeredType, GetType( ComRegisterFunctionAttribute ) )
	End Sub

	''' <summary>
	''' What regasm /u does for a type.
	''' </summary>
	Public Sub Unregister( ByVal unregisteredType As Type )
		Regasm.CallAlongHierarchy( unregisteredType, GetType( ComUnregisterFunctionAttribute ) )
	End Sub

	Private Sub CallAlongHierarchy( ByVal registeredType As Type, ByVal functionAttribute As Type )
		Dim current As Type = registeredType
		Do While current IsNot Nothing
			For Each method As MethodInfo In current.GetMethods( BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly )
				If method.IsDefined( functionAttribute, False ) Then
					method.Invoke( Nothing, New Object() { registeredType } )
				End If
			Next
			current = current.BaseType
		Loop
	End Sub

End Module
