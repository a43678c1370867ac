RockModDB = { ["Scale"] = 1 }
