' Stand-in for the HTML document interop assembly (Microsoft.mshtml.dll). Thumbnail.FormLoad.vb imports its
' namespace mshtml but names none of its types or members; the namespace holds just the document type,
' with no members, so that the import resolves.
Option Strict Off
Option Explicit On

Namespace mshtml

    ''' <summary>An HTML document (no member is used by the program).</summary>
    Public Interface HTMLDocument
    End Interface

End Namespace
