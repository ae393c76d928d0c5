Class SystemInfo
End Class
