' Designer-side part of a form class that keeps a hot-link configuration object.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHotLinkSet
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Dim HotLinkConfig As HotLinkConfiguration
    ''' <summary>
    ''' Shared, so this one reference is common to the class rather than to each form.
    ''' </summary>
    Private Shared _frmHotLinkInstance As frmHotLinkSet
End Class
