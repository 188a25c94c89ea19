' Plain stand-in for the DocuWorks toolkit .NET interop (XdwApiNet, FujiXerox.DocuWorks.Toolkit.Xdwapi).
' It is not the toolkit and converts nothing: it holds only the types and calls FormPDFDialog makes
' (.xdw/.xbd to PDF) and answers as a machine without the DocuWorks toolkit does. Every call returns
' the error code 0x80040001, which getDocWorkError (FormPDFDialog.Fields.vb) maps to MSG_PDFDailog_MSG209
' ("DocuWorks is not installed."). The enum values are this file's own.
Namespace FujiXerox.DocuWorks.Toolkit

    Public Class Xdwapi

        ''' <summary>0x80040001 (-2147221503): the toolkit is not installed on this machine.</summary>
        Private Const NotInstalled As Integer = &H80040001

        Public Enum XDW_OPEN_OPTION
            XDWOPT_None = 0
        End Enum

        Public Enum XDW_AUTH_MODE
            XDW_AUTH_OPEN_READ = 1
        End Enum

        Public Enum XDW_DOCTYPE
            XDW_DOCTYPE_SINGLE = 1
            XDW_DOCTYPE_BINDER = 2
        End Enum

        Public Enum XDW_COLOR
            XDW_SAVE_TO_COLOR = 1
        End Enum

        Public Enum XDW_IMAGETYPE
            XDW_IMAGETYPE_PDF = 1
        End Enum

        Public Enum XDW_COMPRESS
            XDW_SAVE_TO_ZIP = 1
        End Enum

        ''' <summary>An open document; this stand-in never opens one.</summary>
        Public Class XDW_DOCUMENT_HANDLE
        End Class

        Public Class XDW_OPEN_MODE_EX
            Public [Option] As XDW_OPEN_OPTION
            Public AuthMode As XDW_AUTH_MODE
        End Class

        Public Class XDW_DOCUMENT_INFO
            Public DocType As XDW_DOCTYPE
            ''' <summary>Documents in a binder.</summary>
            Public Documents As Integer
            Public Pages As Integer
        End Class

        Public Class XDW_IMAGE_OPTION_EX
            Public Dpi As Integer
            Public Color As XDW_COLOR
            Public ImageType As XDW_IMAGETYPE
            ''' <summary>The options of the image type, an XDW_IMAGE_OPTION_PDF for PDF.</summary>
            Public DetailOption As Object
        End Class

        Public Class XDW_IMAGE_OPTION_PDF
            Public Compress As XDW_COMPRESS
            ''' <summary>Last page of a multi-page output.</summary>
            Public EndOfMultiPages As Integer
        End Class

        Public Shared Function XDW_OpenDocumentHandle(path As String, ByRef handle As XDW_DOCUMENT_HANDLE, mode As XDW_OPEN_MODE_EX) As Integer
            Return NotInstalled
        End Function

        Public Shared Function XDW_GetDocumentInformation(handle As XDW_DOCUMENT_HANDLE, ByRef info As XDW_DOCUMENT_INFO) As Integer
            Return NotInstalled
        End Function

        Public Shared Function XDW_GetDocumentFromBinder(handle As XDW_DOCUMENT_HANDLE, position As Integer, outputPath As String) As Integer
            Return NotInstalled
        End Function

        Public Shared Function XDW_ConvertPageToImageFile(handle As XDW_DOCUMENT_HANDLE, page As Integer, outputPath As String, options As XDW_IMAGE_OPTION_EX) As Integer
            Return NotInstalled
        End Function

        Public Shared Function XDW_CloseDocumentHandle(handle As XDW_DOCUMENT_HANDLE) As Integer
            Return NotInstalled
        End Function

    End Class

End Namespace
