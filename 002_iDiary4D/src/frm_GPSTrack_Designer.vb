Partial Class frm_GPSTrack
    Inherits System.Windows.Forms.Form


End Class
