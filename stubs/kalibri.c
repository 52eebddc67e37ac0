void kalvers(char *v, int n) {}
