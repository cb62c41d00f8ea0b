' Temporary: stands for the slip-printing forms (issue 4) and the layout editor (issue 5) that
' Main and the main menu create, while their own files are kept out of the build (see
' BririLia.vbproj). Remove this file when those files join the build.
Public Class frm_LayoutOptions
    Inherits Form
End Class
