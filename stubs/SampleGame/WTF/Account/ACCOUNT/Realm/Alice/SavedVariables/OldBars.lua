OldBarsLayout = { ["Rows"] = 2 }
