Partial Class GroupAmountPaidDataSet
End Class
