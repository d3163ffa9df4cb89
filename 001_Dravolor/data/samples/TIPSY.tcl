' Columns of the *Data section of TIPSY regime files.
*HEADERS
1	Stand
*COLUMNS
1	Age	yrs	0	Years since disturbance	5	1
2	Height	m	1	Top height	6	1
3	Gross Vol	m3/ha	0	Gross volume	7	1
4	Merch Vol	m3/ha	0	Merchantable volume	7	1
*GROUPS
Stand	0-3
*EOF
