C01599	Shape
