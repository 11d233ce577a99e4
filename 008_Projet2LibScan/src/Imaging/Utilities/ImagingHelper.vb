' Wraps single calls on GdPicture imaging, PDF, viewer and annotation objects, WinForms controls,
' threads, lists and strings in Friend functions that choose the operation from two integer
' arguments. Each method XORs its last two integers, and the Case that matches that value decides
' which call runs, so one method can stand for several members. The Do loop has no exit other than
' a matching Case, so callers must pass a pair whose XOR equals one of the listed values. Loading
' the module calls ViewDoc.InitResolver first.
Imports System.ComponentModel

Namespace Imaging.Utilities
<HideModuleName()>
Module ImagingHelper
	<Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>
	Friend ReadOnly Property Settings As My.MySettings
		Get
			Return My.MySettings.Default
		End Get
	End Property

	''' <summary>
	''' Module constructor: it runs once, before the first use of any member here, so InitResolver
	''' has already been called when any wrapper executes.
	''' </summary>
	Sub New()
		Projet2LibScan.ViewDoc.InitResolver()
	End Sub

	Friend Function IsNull(e As Object, x As Integer, y As Integer) As Boolean
		Do
			Select Case y Xor x
				Case 60
					Return IsNothing(e)
			End Select
		Loop
	End Function
	''' <summary>
	''' The XOR of as_ and y picks the query on image x: 40 gives bit depth, 41 width, 42 height,
	''' and 43 the integer identifier of a clone. For example, y = 1 and as_ = 40 give 41, so the
	''' width is returned.
	''' </summary>
	Friend Function QueryImageInfo(e As GdPicture.GdPictureImaging, x As Integer, y As Integer, as_ As Integer) As Integer
		Do
			Select Case as_ Xor y
				Case 40
					Return e.GetBitDepth(x)
				Case 41
					Return e.GetWidth(x)
				Case 42
					Return e.GetHeight(x)
				Case 43
					Return e.CreateClonedGdPictureImage(x)
			End Select
		Loop
	End Function
	Friend Function PdfPageHeight(e As GdPicture.GdPicturePDF, x As Integer, y As Integer) As Single
		Do
			Select Case y Xor x
				Case 92
					Return e.GetPageHeight()
			End Select
		Loop
	End Function
	''' <summary>
	''' StrComp returns -1, 0 or 1. When y is True the Text method is used, so "abc" against "ABC"
	''' gives 0, while the Binary method gives a nonzero result.
	''' </summary>
	Friend Function CompareText(e As String, x As String, y As Boolean, as_ As Integer, by As Integer) As Integer
		Do
			Select Case by Xor as_
				Case 93
					Return StrComp(e, x, If(y, CompareMethod.Text, CompareMethod.Binary))
			End Select
		Loop
	End Function
	Friend Function PdfPageText(e As GdPicture.GdPicturePDF, x As Integer, y As Integer) As String
		Do
			Select Case y Xor x
				Case 92
					Return e.GetPageText()
			End Select
		Loop
	End Function
	''' <summary>
	''' The XOR must be 16; x is passed as the rendering resolution, and the result is an image
	''' identifier.
	''' </summary>
	Friend Function RenderPage(e As GdPicture.GdPicturePDF, x As Single, y As Boolean, as_ As Integer, by As Integer) As Integer
		Do
			Select Case by Xor as_
				Case 16
					Return e.RenderPageToGdPictureImage(x, y)
			End Select
		Loop
	End Function
	''' <summary>
	''' Selector 30 disposes the imaging object, 31 resets its region of interest, 32 clears
	''' Tesseract OCR state and 33 closes the WIA source.
	''' </summary>
	Friend Sub ReleaseImaging(e As GdPicture.GdPictureImaging, x As Integer, y As Integer)
		Do
			Select Case y Xor x
				Case 31
					e.ResetROI()
					Return
				Case 32
					e.OCRTesseractClear()
					Return
				Case 33
					e.WiaCloseSource()
					Return
				Case 30
					e.Dispose()
					Return
			End Select
		Loop
	End Sub
	Friend Function CharToString(e As Char, x As Integer, y As Integer) As String
		Do
			Select Case y Xor x
				Case 22
					Return CStr(e)
			End Select
		Loop
	End Function
	Friend Function HorizontalFeedSize(e As GdPicture.GdPictureImaging, x As Integer, y As Integer) As Double
		Do
			Select Case y Xor x
				Case 33
					Return e.WiaGetHorizontalSheetFeedSize()
			End Select
		Loop
	End Function
	''' <summary>
	''' The XOR must be 64; the Boolean result reports whether TwainOpenSource succeeded.
	''' </summary>
	Friend Function OpenTwainSource(e As GdPicture.GdPictureImaging, x As IntPtr, y As String, as_ As Integer, by As Integer) As Boolean
		Do
			Select Case by Xor as_
				Case 64
					Return e.TwainOpenSource(x, y)
			End Select
		Loop
	End Function
	Friend Function GetTwainState(e As GdPicture.GdPictureImaging, x As Integer, y As Integer) As GdPicture.TwainStatus
		Do
			Select Case y Xor x
				Case 28
					Return e.TwainGetState()
			End Select
		Loop
	End Function
	Friend Function GetWiaLastError(e As GdPicture.GdPictureImaging, x As Integer, y As Integer) As GdPicture.WiaStatus
		Do
			Select Case y Xor x
				Case 14
					Return e.WiaGetLastError()
			End Select
		Loop
	End Function
	Friend Function MouseY(e As MouseEventArgs, x As Integer, y As Integer) As Integer
		Do
			Select Case y Xor x
				Case 1
					Return e.Y
			End Select
		Loop
	End Function
	Friend Function ViewerZoom(e As GdPicture.GdViewer, x As Integer, y As Integer) As Double
		Do
			Select Case y Xor x
				Case 109
					Return e.Zoom
			End Select
		Loop
	End Function
	Friend Function IsThreadAlive(e As Threading.Thread, x As Integer, y As Integer) As Boolean
		Do
			Select Case y Xor x
				Case 124
					Return e.IsAlive
			End Select
		Loop
	End Function
	Friend Sub SetOcrPassCount(e As GdPicture.GdPictureImaging, x As Integer, y As Integer, as_ As Integer)
		Do
			Select Case as_ Xor y
				Case 126
					e.OCRTesseractSetPassCount(x)
					Return
			End Select
		Loop
	End Sub
	Friend Function ArrayListContains(e As ArrayList, x As Object, y As Integer, as_ As Integer) As Boolean
		Do
			Select Case as_ Xor y
				Case 27
					Return e.Contains(x)
			End Select
		Loop
	End Function
	''' <summary>
	''' Selector 126 sets Minimum, 127 Maximum, 128 Value and 129 Step. A ProgressBar rejects a
	''' Value outside Minimum..Maximum with an exception, so set both bounds before Value.
	''' </summary>
	Friend Sub ConfigureProgressBar(e As ProgressBar, x As Integer, y As Integer, as_ As Integer)
		Do
			Select Case as_ Xor y
				Case 127
					e.Maximum = x
					Return
				Case 128
					e.Value = x
					Return
				Case 129
					e.Step = x
					Return
				Case 126
					e.Minimum = x
					Return
			End Select
		Loop
	End Sub
	''' <summary>
	''' Selector 35 returns Left, 36 Width, 37 Top and 38 Height. For example, x = 32 and y = 6 give
	''' 38, so the height is returned.
	''' </summary>
	Friend Function GetAnnotationBound(e As GdPicture.Annotation, x As Integer, y As Integer) As Single
		Do
			Select Case y Xor x
				Case 35
					Return e.Left
				Case 36
					Return e.Width
				Case 37
					Return e.Top
				Case 38
					Return e.Height
			End Select
		Loop
	End Function
End Module
End Namespace
