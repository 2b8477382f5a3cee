Partial Class frmPieu_Terrain_Pressio
    Inherits System.Windows.Forms.Form

End Class
