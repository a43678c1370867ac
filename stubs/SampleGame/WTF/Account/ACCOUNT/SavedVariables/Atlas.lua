AtlasOptions = { ["AutoSelect"] = true }
