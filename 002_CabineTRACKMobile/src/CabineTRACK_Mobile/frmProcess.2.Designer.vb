Namespace CabineTRACK_Mobile
Partial Class frmProcess
    Inherits System.Windows.Forms.Form

    Friend WithEvents ActionButton1 As System.Windows.Forms.Button
    Friend WithEvents ActionButton2 As System.Windows.Forms.Button
    Friend WithEvents StatusLabel2 As System.Windows.Forms.Label
    Friend WithEvents PollTimer As System.Windows.Forms.Timer
    Friend WithEvents ProcessMenuEntry As System.Windows.Forms.MenuItem
    Friend WithEvents ActionButton3 As System.Windows.Forms.Button
    Friend WithEvents ActionButton4 As System.Windows.Forms.Button
    Friend WithEvents ActionButton5 As System.Windows.Forms.Button
    Friend WithEvents ReadTimer As System.Windows.Forms.Timer
    Friend WithEvents ActionButton6 As System.Windows.Forms.Button
    Friend WithEvents RefreshTimer3 As System.Windows.Forms.Timer
    Friend WithEvents AlertPanel As System.Windows.Forms.Panel
    Friend WithEvents AlertLabel As System.Windows.Forms.Label
    Friend WithEvents DetailLabel3 As System.Windows.Forms.Label
    Friend WithEvents DetailLabel4 As System.Windows.Forms.Label
    Friend WithEvents DetailLabel5 As System.Windows.Forms.Label
    Friend WithEvents DetailLabel6 As System.Windows.Forms.Label
    Friend WithEvents DetailLabel7 As System.Windows.Forms.Label
    Friend WithEvents DetailLabel8 As System.Windows.Forms.Label
    Friend WithEvents DetailLabel9 As System.Windows.Forms.Label
    Friend WithEvents DetailLabel10 As System.Windows.Forms.Label
    Friend WithEvents DetailLabel11 As System.Windows.Forms.Label
    Friend WithEvents DetailLabel12 As System.Windows.Forms.Label
    Friend WithEvents DetailLabel13 As System.Windows.Forms.Label
    Friend WithEvents DetailLabel14 As System.Windows.Forms.Label
    Friend WithEvents DetailLabel15 As System.Windows.Forms.Label
    Friend WithEvents DetailLabel16 As System.Windows.Forms.Label
    Friend WithEvents DetailLabel17 As System.Windows.Forms.Label
    Friend WithEvents DetailLabel18 As System.Windows.Forms.Label
    Friend WithEvents DetailLabel19 As System.Windows.Forms.Label
    Friend WithEvents DetailLabel20 As System.Windows.Forms.Label
    Friend WithEvents DetailLabel21 As System.Windows.Forms.Label
    Friend WithEvents DetailLabel22 As System.Windows.Forms.Label
    Friend WithEvents DetailLabel23 As System.Windows.Forms.Label
    Friend WithEvents DetailLabel24 As System.Windows.Forms.Label
    Friend WithEvents DetailLabel25 As System.Windows.Forms.Label
    Friend WithEvents DetailLabel26 As System.Windows.Forms.Label
    Friend WithEvents DetailLabel27 As System.Windows.Forms.Label
    Friend WithEvents DetailLabel28 As System.Windows.Forms.Label
    Friend WithEvents DetailLabel29 As System.Windows.Forms.Label
    Friend WithEvents DetailLabel30 As System.Windows.Forms.Label
    Friend WithEvents DetailLabel31 As System.Windows.Forms.Label
    Friend WithEvents DetailLabel32 As System.Windows.Forms.Label
    Friend WithEvents DetailLabel33 As System.Windows.Forms.Label
    Friend WithEvents DetailLabel34 As System.Windows.Forms.Label
    Friend WithEvents DetailLabel35 As System.Windows.Forms.Label
    Friend WithEvents DetailLabel36 As System.Windows.Forms.Label
    Friend WithEvents DetailLabel37 As System.Windows.Forms.Label
    Friend WithEvents DetailLabel38 As System.Windows.Forms.Label
    Friend WithEvents DetailLabel39 As System.Windows.Forms.Label
End Class
End Namespace
