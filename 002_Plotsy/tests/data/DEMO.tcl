*HEADERS
1	Stand
*COLUMNS
0	Age	yrs	0	Stand age	6	1
1	Height	m	1	Top height	6	1
2	Volume	m3/ha	0	Merchantable volume	8	1
3	Species		0	Leading species	6	1
*GROUPS
All	0-3
