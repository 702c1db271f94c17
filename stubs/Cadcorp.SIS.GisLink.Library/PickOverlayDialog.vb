' Stand-in for the overlay picker that Cadcorp SIS shows for ShowUI("PickOverlay"): a plain list
' of overlays with OK and Cancel. Desktop.ShowUI fills it and reads the choice.
Public Class PickOverlayDialog
End Class
