''' <summary>
''' Exposes an implementer's tab pages so other code can manage its tabs.
''' </summary>
<CLSCompliant(True)>
Public Interface IInfoPanel
    ReadOnly Property TabPages As System.Windows.Forms.TabControl.TabPageCollection
End Interface
