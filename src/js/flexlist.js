// FlexList's client script: a placeholder, the tree needs none yet.
