' Shows one image from the collection's images folder, scaled to fit the form's panel. The caller
' sets Filename, and each resize of the panel runs DrawImage. DrawImage reloads the file, sizes
' the picture box from the panel and the image's aspect ratio, and hands it the new bitmap after
' disposing the one shown before. Closing the form disposes whatever bitmap is still held.
Namespace Collect
Public Class frmZoomImage
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Name of the image inside the images folder; Nothing or "" makes DrawImage do nothing.
	''' </summary>
	Public Filename As String
	
	Dim oBitmap As System.Drawing.Bitmap

#Region " Windows Form Designer generated code "

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

	End Sub

#End Region
	
	Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
		Close()
	End Sub
	
	Private Sub frmZoomImage_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		
		If Not AppIcon Is Nothing Then Me.Icon = AppIcon
	End Sub
	
	Private Sub Panel1_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel1.Resize
		DrawImage()
	End Sub
	
	''' <summary>
	''' The picture box image and oBitmap can be the same object, so the second Dispose is wrapped
	''' in Try.
	''' </summary>
	Private Sub frmZoomImage_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
		If Not PictureBox1.Image Is Nothing Then
			Try
				PictureBox1.Image.Dispose()
			Catch ex As System.Exception
			End Try
		End If
		If Not oBitmap Is Nothing Then
			Try
				oBitmap.Dispose()
			Catch ex As System.Exception
			End Try
		End If
	End Sub
	
	Public Sub DrawImage()
		
		Dim sImgPath As String
		Dim lWidth As Long
		Dim lHeight As Long
		Dim ldRatio As Double
		Dim iHeight As Integer
		Dim iWidth As Integer
		Dim iTargetSize As Integer
		
		If Filename Is Nothing Then
			Exit Sub
		End If
		
		If Filename = "" Then Exit Sub
		
		' ImagePath puts the name under the images folder beside the current database.
		sImgPath = ImagePath(Filename)
		
		If System.IO.File.Exists(sImgPath) = False Then
			MsgBox("Missing image file: " & Filename, MsgBoxStyle.OkOnly, "Info")
			Me.Close()
		Else
			Try
				PictureBox1.SizeMode = PictureBoxSizeMode.Normal
				' The bitmap keeps its file open until it is disposed on the next redraw or when
				' the form closes.
				oBitmap = New System.Drawing.Bitmap(sImgPath)
				lWidth = oBitmap.PhysicalDimension.Width()
				lHeight = oBitmap.PhysicalDimension.Height()
				' A nonzero height counts as True; a zero height leaves the ratio at 0.
				If lHeight Then
					ldRatio = lWidth / lHeight
				End If
				
				' 60 and 16 pixels are held back; the smaller remainder is the target, e.g. a
				' 400x300 panel gives 240.
				iHeight = Panel1.Height - 60
				iWidth = Panel1.Width - 16
				
				If iHeight < iWidth Then
					iTargetSize = iHeight
				Else
					iTargetSize = iWidth
				End If
				
				' The longer side of the image gets the target and the other side follows the
				' ratio. For an 800x600 image, the ratio is 1.333 and 353 wide gives 265 high.
				If Me.Panel1.Height < Me.Panel1.Width Then
					If lWidth >= lHeight Then
						lWidth = iTargetSize
						lHeight = lWidth / ldRatio
					Else
						lHeight = iTargetSize
						lWidth = lHeight * ldRatio
					End If
				Else
					' A panel that is not wider than tall always gives the width the target; with
					' a zero ratio the image keeps its own size.
					If ldRatio Then
						lWidth = iTargetSize
						lHeight = lWidth / ldRatio
					End If
				End If
				
				Me.PictureBox1.Top = 8
				Me.PictureBox1.Left = 8
				Me.PictureBox1.Width = lWidth
				Me.PictureBox1.Height = lHeight
				PictureBox1.SizeMode = PictureBoxSizeMode.StretchImage
				' The bitmap of the previous drawing is let go.
				If Not PictureBox1.Image Is Nothing Then PictureBox1.Image.Dispose()
				PictureBox1.Image = oBitmap
			Catch e As Exception
				ShowErrorMessage(e)
			End Try
			
		End If
	End Sub
	
End Class
End Namespace
