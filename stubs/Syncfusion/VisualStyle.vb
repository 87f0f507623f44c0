' Stand-in for Syncfusion Essential Studio's VisualStyle enumeration: the looks the designers give
' the toolbars.

Namespace Syncfusion.Windows.Forms

    Public Enum VisualStyle
        IDE2005
        Office2007
        Office2007Outlook
        Autumn
        Office2010
        VS2010
        Metro
    End Enum

End Namespace
