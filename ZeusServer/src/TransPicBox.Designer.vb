Partial Class TransPicBox

#Region "Dispose"

    Public Overloads Sub Dispose()
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        If Not Me.disposed Then
            If disposing Then
                'Una vez que hemos iniciado la animación, debemos 
                'tener especial cuidado en parar la animación antes de
                'que el formulario se destruya.
                If (animandoImagen) Then
                    animandoImagen = False
                    ImageAnimator.StopAnimate(m_Image, AddressOf OnFrameChanged)
                End If

                If (Not (m_Image) Is Nothing) Then m_Image.Dispose()
                If (Not (m_Image_original) Is Nothing) Then m_Image_original.Dispose()
                If (Not (m_Image_coloreada_verde) Is Nothing) Then m_Image_coloreada_verde.Dispose()
                If (Not (m_Image_coloreada_rojo) Is Nothing) Then m_Image_coloreada_rojo.Dispose()
                If (Not (m_Image_coloreada_azul) Is Nothing) Then m_Image_coloreada_azul.Dispose()
                If (Not (m_Image_coloreada_marron) Is Nothing) Then m_Image_coloreada_marron.Dispose()
                If (Not (m_Image_coloreada_amarillo) Is Nothing) Then m_Image_coloreada_amarillo.Dispose()
                If (Not (m_Image_coloreada_naranja) Is Nothing) Then m_Image_coloreada_naranja.Dispose()
                If (Not (m_Image_coloreada_grises) Is Nothing) Then m_Image_coloreada_grises.Dispose()
                If m_Imagenes_coloreadas_customs.Count > 0 Then
                    For Each par In m_Imagenes_coloreadas_customs
                        par.Value.Dispose()
                    Next
                    m_Imagenes_coloreadas_customs.Clear()
                End If
                m_Image = Nothing
                m_Image_original = Nothing
                m_Image_coloreada_verde = Nothing
                m_Image_coloreada_rojo = Nothing
                m_Image_coloreada_azul = Nothing
                m_Image_coloreada_marron = Nothing
                m_Image_coloreada_amarillo = Nothing
                m_Image_coloreada_naranja = Nothing
                m_Image_coloreada_grises = Nothing
                m_Imagenes_coloreadas_customs = New Dictionary(Of String, Image)

                disposed = True
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'TransPicBox
        '
        Me.ResumeLayout(False)

    End Sub

End Class
