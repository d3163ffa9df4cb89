' Plotsy import template: TASS stand table, header lines, a "---" line, then the rows
Name	TASS
Extention	sum,cst
Delimiter	TASS
RowFirst	0
' Column	name	units	firstChar	numbChar	decimals
Column	Age	yrs	0	6	0
Column	Top height	m	6	8	1
Column	Stems	/ha	14	8	0
Column	Basal area	m2/ha	22	8	1
Column	Volume	m3/ha	30	8	0
Column	Mean DBH	cm	38	8	1
