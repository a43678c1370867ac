RockModDB = { }
