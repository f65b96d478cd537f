Option Strict On
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.IO
Imports GdPicture

Namespace ScanUtilities

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module ResourceAccessor

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Sub New()
            Projet2LibScan.PdfDoc.RegisterResourceResolver()
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("ScanUtilities.ResourceAccessor", GetType(ResourceAccessor).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        Friend Function ToIntegerOrLength(value As String, key1 As Integer, key2 As Integer) As Integer
            Do
                Select Case key2 Xor key1
                    Case 82
                        Return CInt(value)
                    Case 83
                        Return value.Length
                End Select
            Loop
        End Function

        Friend Sub SetControlName(control As System.Windows.Forms.Control, name As String, key1 As Integer, key2 As Integer)
            Do
                Select Case key2 Xor key1
                    Case 82
                        control.Name = name
                        Return
                End Select
            Loop
        End Sub

        Friend Function GetBitmap(imaging As GdPictureImaging, imageId As Integer, key1 As Integer, key2 As Integer) As System.Drawing.Bitmap
            Do
                Select Case key2 Xor key1
                    Case 28
                        Return imaging.GetBitmapFromGdPictureImage(imageId)
                End Select
            Loop
        End Function

        Friend Function SaveImageToStream(imaging As GdPictureImaging, imageId As Integer, stream As Stream, format As DocumentFormat, encoderParameter As Integer, key1 As Integer, key2 As Integer) As GdPictureStatus
            Do
                Select Case key2 Xor key1
                    Case 119
                        Return imaging.SaveAsStream(imageId, stream, format, encoderParameter)
                End Select
            Loop
        End Function

        Friend Function LoadImageFromStream(stream As Stream, key1 As Integer, key2 As Integer) As System.Drawing.Image
            Do
                Select Case key2 Xor key1
                    Case 48
                        Return System.Drawing.Image.FromStream(stream)
                End Select
            Loop
        End Function

        Friend Sub SetDocumentAlignment(viewer As GdViewer, alignment As ViewerDocumentAlignment, key1 As Integer, key2 As Integer)
            Do
                Select Case key2 Xor key1
                    Case 96
                        viewer.DocumentAlignment = alignment
                        Return
                End Select
            Loop
        End Sub

        Friend Sub AddLoadHandler(form As System.Windows.Forms.Form, handler As EventHandler, key1 As Integer, key2 As Integer)
            Do
                Select Case key2 Xor key1
                    Case 61
                        AddHandler form.Load, handler
                        Return
                End Select
            Loop
        End Sub

        Friend Function PdfStreamOperation(pdf As GdPicturePDF, stream As Stream, key1 As Integer, key2 As Integer) As GdPictureStatus
            Do
                Select Case key2 Xor key1
                    Case 110
                        Return pdf.LoadFromStream(stream)
                    Case 111
                        Return pdf.SaveToStream(stream)
                End Select
            Loop
        End Function

        Friend Function ReadPageImageCoordinates(pdf As GdPicturePDF, imageIndex As Integer, ByRef x1 As Single, ByRef y1 As Single, ByRef x2 As Single, ByRef y2 As Single, ByRef x3 As Single, ByRef y3 As Single, key1 As Integer, key2 As Integer) As GdPictureStatus
            Do
                Select Case key2 Xor key1
                    Case 2
                        Return pdf.GetPageImageCoordinates(imageIndex, x1, y1, x2, y2, x3, y3)
                End Select
            Loop
        End Function

        Friend Function ApplyImageOperation(imaging As GdPictureImaging, imageId As Integer, key1 As Integer, key2 As Integer) As GdPictureStatus
            Do
                Select Case key2 Xor key1
                    Case 127
                        Return imaging.ConvertTo1Bpp(imageId)
                    Case 128
                        Return imaging.ReleaseGdPictureImage(imageId)
                    Case 129
                        Return imaging.PdfOCRStop(imageId)
                    Case 130
                        Return imaging.ConvertTo8BppGrayScaleAdv(imageId)
                    Case 131
                        Return imaging.FxGrayscale(imageId)
                    Case 132
                        Return imaging.AutoDeskew(imageId)
                End Select
            Loop
        End Function

        Friend Function GetImageProperty(imaging As GdPictureImaging, imageId As Integer, key1 As Integer, key2 As Integer) As Integer
            Do
                Select Case key2 Xor key1
                    Case 103
                        Return imaging.GetBitDepth(imageId)
                    Case 104
                        Return imaging.GetWidth(imageId)
                    Case 105
                        Return imaging.GetHeight(imageId)
                    Case 106
                        Return imaging.CreateClonedGdPictureImage(imageId)
                End Select
            Loop
        End Function

        Friend Function ExtractPageText(pdf As GdPicturePDF, key1 As Integer, key2 As Integer) As String
            Do
                Select Case key2 Xor key1
                    Case 53
                        Return pdf.GetPageText()
                End Select
            Loop
        End Function

        Friend Function ReadStreamByte(stream As Stream, key1 As Integer, key2 As Integer) As Integer
            Do
                Select Case key2 Xor key1
                    Case 4
                        Return stream.ReadByte()
                End Select
            Loop
        End Function

        Friend Function SetImageLayout(imaging As GdPictureImaging, left As Double, top As Double, right As Double, bottom As Double, key1 As Integer, key2 As Integer) As Boolean
            Do
                Select Case key2 Xor key1
                    Case 124
                        Return imaging.TwainSetImageLayout(left, top, right, bottom)
                    Case 125
                        Return imaging.WiaSetImageLayout(left, top, right, bottom)
                End Select
            Loop
        End Function

        Friend Function AddImageToPdfOcr(imaging As GdPictureImaging, pdfId As Integer, imageId As Integer, dictionary As String, dictionaryPath As String, whiteList As String, key1 As Integer, key2 As Integer) As String
            Do
                Select Case key2 Xor key1
                    Case 43
                        Return imaging.PdfAddGdPictureImageToPdfOCR(pdfId, imageId, dictionary, dictionaryPath, whiteList)
                End Select
            Loop
        End Function

        Friend Sub SetDoWorkHandler(worker As BackgroundWorker, handler As DoWorkEventHandler, key1 As Integer, key2 As Integer)
            Do
                Select Case key2 Xor key1
                    Case 28
                        RemoveHandler worker.DoWork, handler
                        Return
                    Case 27
                        AddHandler worker.DoWork, handler
                        Return
                End Select
            Loop
        End Sub

        Friend Function CombineOrRemoveDelegate(first As [Delegate], second As [Delegate], key1 As Integer, key2 As Integer) As [Delegate]
            Do
                Select Case key2 Xor key1
                    Case 70
                        Return [Delegate].Combine(first, second)
                    Case 71
                        Return [Delegate].Remove(first, second)
                End Select
            Loop
        End Function

        Friend Function GetFontStyle(font As System.Drawing.Font, key1 As Integer, key2 As Integer) As System.Drawing.FontStyle
            Do
                Select Case key2 Xor key1
                    Case 56
                        Return font.Style
                End Select
            Loop
        End Function

        Friend Function GetResolution(viewer As GdViewer, key1 As Integer, key2 As Integer) As Single
            Do
                Select Case key2 Xor key1
                    Case 88
                        Return viewer.HorizontalResolution
                    Case 89
                        Return viewer.VerticalResolution
                End Select
            Loop
        End Function

        Friend Sub SetAnnotationStroke(annotation As AnnotationText, stroke As Boolean, key1 As Integer, key2 As Integer)
            Do
                Select Case key2 Xor key1
                    Case 12
                        annotation.Stroke = stroke
                        Return
                End Select
            Loop
        End Sub

        Friend Function SelectRows(table As DataTable, filter As String, sort As String, key1 As Integer, key2 As Integer) As DataRow()
            Do
                Select Case key2 Xor key1
                    Case 60
                        Return table.Select(filter, sort)
                End Select
            Loop
        End Function

        Friend Sub SetControlMargin(control As System.Windows.Forms.Control, margin As System.Windows.Forms.Padding, key1 As Integer, key2 As Integer)
            Do
                Select Case key2 Xor key1
                    Case 79
                        control.Margin = margin
                        Return
                End Select
            Loop
        End Sub
    End Module
End Namespace
