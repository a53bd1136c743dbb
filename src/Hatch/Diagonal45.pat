*DIAGONAL45, Parallel lines at 45 degrees
45, 0,0, 0,3.175
