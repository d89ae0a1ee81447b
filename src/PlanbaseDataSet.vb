Partial Class PlanbaseDataSet
End Class
