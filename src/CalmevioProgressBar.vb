Partial Class CalmevioProgressBar

End Class
