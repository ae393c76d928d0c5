Class KeyInput
End Class
