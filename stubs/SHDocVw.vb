' Stand-in: on Windows, SHDocVw.WebBrowser comes from the interop assembly made from shdocvw.dll,
' which no package registry serves. DeskBandBase only keeps the object, so the stand-in has no member.
Namespace Global.SHDocVw

	''' <summary>
	''' The web browser that Explorer hands for the web browser service.
	''' </summary>
	Public Interface WebBrowser
	End Interface

End Namespace
