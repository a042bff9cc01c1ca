' Stand-in for the AjaxControlToolkit assembly, which no registry serves here. The page's Register directive
' names it, and the page uses none of its controls, so the assembly is empty.
Namespace AjaxControlToolkit
End Namespace
