' Stand-in for Jp.Co.Sbs.OpenXmlLibrary (the maker's office-document library, which can't be had).
Namespace Jp.Co.Sbs.OpenXmlLibrary

    ''' <summary>
    ''' Base of the office documents the verifiers open (XLWorkbook).
    ''' </summary>
    Public MustInherit Class OfficeDocument
    End Class

End Namespace
