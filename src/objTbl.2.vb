Partial Class objTbl

End Class
