' Stand-in for Windows Explorer, which does not run here: the band site and the stream that
' Explorer hands to a desk band, as plain as they can be.
Imports System.Runtime.InteropServices

''' <summary>
''' Explorer's band site: remembers the focus changes it is told, and hands a web browser for the
''' web browser service.
''' </summary>
Public Class ExplorerBandSite
	Implements IInputObjectSite
	Implements IServiceProvider

	Private ReadOnly focusChangesValue As New List( Of Boolean )
	Private ReadOnly webBrowserValue As New ExplorerWebBrowser()

	''' <summary>
	''' The focus changes told to OnFocusChangeIS, in order: True where the band got the focus.
	''' </summary>
	Public ReadOnly Property FocusChanges As List( Of Boolean )
		Get
			Return Me.focusChangesValue
		End Get
	End Property

	Public ReadOnly Property WebBrowser As SHDocVw.WebBrowser
		Get
			Return Me.webBrowserValue
		End Get
	End Property

	Public Sub OnFocusChangeIS( ByVal punkObj As Object, ByVal fSetFocus As Boolean ) Implements IInputObjectSite.OnFocusChangeIS
		Me.focusChangesValue.Add( fSetFocus )
	End Sub

	Public Sub QueryService( ByRef guidService As Guid, ByRef riid As Guid, ByRef ppvObject As Object ) Implements IServiceProvider.QueryService
		If guidService <> New Guid( "0002DF05-0000-0000-C000-000000000046" ) Then
			' E_NOINTERFACE
			Throw New COMException( "No such service.", &H80004002 )
		End If
		ppvObject = Me.webBrowserValue
	End Sub

	Private Class ExplorerWebBrowser
		Implements SHDocVw.WebBrowser
	End Class

End Class

''' <summary>
''' The IStream that Explorer hands to Load and Save, over a System.IO.Stream.
''' </summary>
Public Class ExplorerStream
	Implements ComTypes.IStream

	Private ReadOnly streamValue As IO.Stream

	Public Sub New( ByVal stream As IO.Stream )
		Me.streamValue = stream
	End Sub

	Public Sub Read( ByVal pv() As Byte, ByVal cb As Integer, ByVal pcbRead As IntPtr ) Implements ComTypes.IStream.Read
		Dim count As Integer = Me.streamValue.Read( pv, 0, cb )
		If pcbRead <> IntPtr.Zero Then
			Marshal.WriteInt32( pcbRead, count )
		End If
	End Sub

	Public Sub Write( ByVal pv() As Byte, ByVal cb As Integer, ByVal pcbWritten As IntPtr ) Implements ComTypes.IStream.Write
		Me.streamValue.Write( pv, 0, cb )
		If pcbWritten <> IntPtr.Zero Then
			Marshal.WriteInt32( pcbWritten, cb )
		End If
	End Sub

	Public Sub Seek( ByVal dlibMove As Long, ByVal dwOrigin As Integer, ByVal plibNewPosition As IntPtr ) Implements ComTypes.IStream.Seek
		Dim position As Long = Me.streamValue.Seek( dlibMove, CType( dwOrigin, IO.SeekOrigin ) )
		If plibNewPosition <> IntPtr.Zero Then
			Marshal.WriteInt64( plibNewPosition, position )
		End If
	End Sub

#Region " Members that nothing calls "

	Public Sub Clone( ByRef ppstm As ComTypes.IStream ) Implements ComTypes.IStream.Clone
	End Sub

	Public Sub Commit( ByVal grfCommitFlags As Integer ) Implements ComTypes.IStream.Commit
	End Sub

	Public Sub CopyTo( ByVal pstm As ComTypes.IStream, ByVal cb As Long, ByVal pcbRead As IntPtr, ByVal pcbWritten As IntPtr ) Implements ComTypes.IStream.CopyTo
	End Sub

	Public Sub LockRegion( ByVal libOffset As Long, ByVal cb As Long, ByVal dwLockType As Integer ) Implements ComTypes.IStream.LockRegion
	End Sub

	Public Sub Revert() Implements ComTypes.IStream.Revert
	End Sub

	Public Sub SetSize( ByVal libNewSize As Long ) Implements ComTypes.IStream.SetSize
	End Sub

	Public Sub Stat( ByRef pstatstg As ComTypes.STATSTG, ByVal grfStatFlag As Integer ) Implements ComTypes.IStream.Stat
	End Sub

	Public Sub UnlockRegion( ByVal libOffset As Long, ByVal cb As Long, ByVal dwLockType As Integer ) Implements ComTypes.IStream.UnlockRegion
	End Sub

#End Region

End Class
