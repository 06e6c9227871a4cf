' Sets Word view options on the active window, the zoom percentage and the ruler visibility,
' through Word interop. The abstract class casts the inherited OfficeManager to Word15Manager and
' offers two helpers, and each concrete worker calls them from InitializeStartup. Every
' RollbackStartup here is empty, so none of these workers undoes the view changes it makes.
Imports Microsoft.Office.Interop
Imports Zalrovan.Mos.Core

''' <summary>Word用のStartUp処理用の抽象クラスです。</summary>
Public MustInherit Class AbstractWordStartupWorker
	Inherits AbstractStartupWorker

	Public ReadOnly Property Word15Manager() As Word15Manager
		Get
			' DirectCast throws InvalidCastException when OfficeManager holds some other manager
			' type, so these workers must run under a Word15Manager.
			Return DirectCast(OfficeManager, Word15Manager)
		End Get
	End Property

	''' <summary>定規表示を設定します。</summary>
	''' <param name="value">定規表示フラグ</param>
	Protected Sub SetHasRuler(value As Boolean)
		' Acts on ActiveWindow, so a document window must already be open when this is called.
		Word15Manager.Application.ActiveWindow.DisplayRulers = value
	End Sub

	''' <summary>ズームを設定します。</summary>
	''' <param name="value">ズーム比率</param>
	Protected Sub Zoom(value As Integer)
		' Writes the zoom percentage of the active window's current view, for example 100 or 88
		' from the workers below.
		Word15Manager.Application.ActiveWindow.View.Zoom.Percentage = value
	End Sub

End Class

''' <summary>定規を表示します</summary>
Public Class StartupWorker2
	Inherits AbstractWordStartupWorker

	''' <summary>StartUpの処理をいれます</summary>
	Public Overrides Sub InitializeStartup()
		' Resets zoom to 100 percent before showing the ruler, so the view does not depend on a
		' zoom level left from before.
		Zoom(100)
		SetHasRuler(True)
	End Sub

	''' <summary>StartUpの処理の巻き戻しを行います</summary>
	Public Overrides Sub RollbackStartup()
	End Sub

End Class

''' <summary>ズーム率を下げます</summary>
Public Class StartupWorker6_31
	Inherits AbstractWordStartupWorker

	''' <summary>StartUpの処理をいれます</summary>
	Public Overrides Sub InitializeStartup()
		' Only lowers zoom to 88 percent and leaves the ruler as it is; StartupWorker6_32 and 6_33
		' do exactly the same.
		Zoom(88)
	End Sub

	''' <summary>StartUpの処理の巻き戻しを行います</summary>
	Public Overrides Sub RollbackStartup()
	End Sub

End Class

''' <summary>ズーム率を下げます</summary>
Public Class StartupWorker6_32
	Inherits AbstractWordStartupWorker

	''' <summary>StartUpの処理をいれます</summary>
	Public Overrides Sub InitializeStartup()
		Zoom(88)
	End Sub

	''' <summary>StartUpの処理の巻き戻しを行います</summary>
	Public Overrides Sub RollbackStartup()
	End Sub

End Class

''' <summary>ズーム率を下げます</summary>
Public Class StartupWorker6_33
	Inherits AbstractWordStartupWorker

	''' <summary>StartUpの処理をいれます</summary>
	Public Overrides Sub InitializeStartup()
		Zoom(88)
	End Sub

	''' <summary>StartUpの処理の巻き戻しを行います</summary>
	Public Overrides Sub RollbackStartup()
	End Sub

End Class

''' <summary>定規を非表示にします</summary>
Public Class StartupWorker7
	Inherits AbstractWordStartupWorker

	''' <summary>StartUpの処理をいれます</summary>
	Public Overrides Sub InitializeStartup()
		' Only hides the ruler, and the zoom stays unchanged.
		SetHasRuler(False)
	End Sub

	''' <summary>StartUpの処理の巻き戻しを行います</summary>
	Public Overrides Sub RollbackStartup()
	End Sub

End Class

''' <summary>定規を表示します</summary>
Public Class StartupWorker7_32
	Inherits AbstractWordStartupWorker

	''' <summary>StartUpの処理をいれます</summary>
	Public Overrides Sub InitializeStartup()
		SetHasRuler(True)
	End Sub

	''' <summary>StartUpの処理の巻き戻しを行います</summary>
	Public Overrides Sub RollbackStartup()
	End Sub

End Class

''' <summary>定規を表示します</summary>
Public Class StartupWorker7_33
	Inherits AbstractWordStartupWorker

	''' <summary>StartUpの処理をいれます</summary>
	Public Overrides Sub InitializeStartup()
		SetHasRuler(True)
	End Sub

	''' <summary>StartUpの処理の巻き戻しを行います</summary>
	Public Overrides Sub RollbackStartup()
	End Sub

End Class
